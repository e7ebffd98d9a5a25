/*
 * Maps shot coordinates onto sixteen numbered zones around and inside the goal, scales goal-mouth
 * coordinates onto the Garbeto goal grid, and classifies and converts shots. The constructor
 * builds the zone rectangles once, in a 0–100 square. GetMatchingZoneId clamps a point into that
 * square and searches the zones. The static CreateShotActions and GetShotType need no instance;
 * they read the current move's actions to decide how a shot arose and which goalkeeper or
 * clearance action follows it. AttemptZone pairs a zone number with its rectangle.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using log4net;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils
{
    /**
     * This class deals with shot distribution and its process
     * We divide the pitch front goal in several zones, each one takes a number from 1 to 16
     * 
     */
    public class Attempt
    {
        public Attempt()
        {
            this._logger = LogManager.GetLogger(this.GetType().Name);

            initZones();
        }

        /// <summary>
        /// Each zone's rectangle is built from earlier ones. With goalPostWidth 3.2, the middle
        /// columns start at 45.2, 48.4 and 51.6 and end at 54.8, a 9.6-wide span like GOAL_WIDTH,
        /// with rows split at 19 and 38. Strips 1.7 wide flank it (zones 12 and 13 on the low-X
        /// side, 7 and 8 on the high side), and zones 9–11 form the band from 38 to 50.6. Zones 16
        /// and 14 fill the two sides up to 50.6, and zone 15 covers everything from 50.6 to 100.
        /// </summary>
        private void initZones()
        {
            var goalPostWidth = 3.2f;

            this._zones = new List<AttemptZone>();

            //Define main area
            var zone16 = new AttemptZone(16, new RectangleF(0f, 0f, 43.5f, 50.6f));

            //Define another two principal area
            var zone15 = new AttemptZone(15, new RectangleF(0f, zone16.Rectangle.Height, 100f, 100f - zone16.Rectangle.Height));
            // Mirrors zone 16 across the square: X = 100 - 43.5 = 56.5.
            var zone14 = new AttemptZone(14, new RectangleF(100f - zone16.Rectangle.Width, zone16.Rectangle.Y, zone16.Rectangle.Width, zone16.Rectangle.Height));

            //section 1
            var zone13 = new AttemptZone(13, new RectangleF(zone16.Rectangle.Width, zone16.Rectangle.Y, 45.2f - zone16.Rectangle.Width, 19f));
            var zone12 = new AttemptZone(12, new RectangleF(zone13.Rectangle.X, zone13.Rectangle.Height, zone13.Rectangle.Width, zone13.Rectangle.Height));

            //section II in the middle section on the right
            var zone7 = new AttemptZone(7, new RectangleF(100f - (zone13.Rectangle.Width + zone13.Rectangle.X), zone13.Rectangle.Y, zone13.Rectangle.Width, zone13.Rectangle.Height));
            // Mirrors zone 12: X = 100 - (1.7 + 43.5) = 54.8.
            var zone8 = new AttemptZone(8, new RectangleF(100f - (zone12.Rectangle.Width + zone12.Rectangle.X), zone12.Rectangle.Y, zone12.Rectangle.Width, zone12.Rectangle.Height));

            //Sections III
            var zone11 = new AttemptZone(11, new RectangleF(zone13.Rectangle.X, zone12.Rectangle.Y + zone12.Rectangle.Height, zone12.Rectangle.Width + goalPostWidth, 12.6f));
            // Zone 11 is 1.7 + 3.2 = 4.9 wide, so zone 10 spans 48.4 to 51.6, the centre column of
            // the 38–50.6 band.
            var zone10 = new AttemptZone(10, new RectangleF(zone11.Rectangle.X + zone11.Rectangle.Width, zone11.Rectangle.Y, goalPostWidth, zone11.Rectangle.Height));

            //Sections IV
            var zone9 = new AttemptZone(9, new RectangleF(100f - (zone11.Rectangle.X + zone11.Rectangle.Width), zone11.Rectangle.Y, zone11.Rectangle.Width, zone11.Rectangle.Height));

            //sections V
            var zone6 = new AttemptZone(6, new RectangleF(zone13.Rectangle.X + zone13.Rectangle.Width, zone13.Rectangle.Y, goalPostWidth, zone13.Rectangle.Height));

            // Zones 3, 2 and 1 sit in the 19–38 row under 6, 5 and 4; each one copies its
            // neighbour's size and shifts by 3.2.
            var zone3 = new AttemptZone(3, new RectangleF(zone6.Rectangle.X, zone6.Rectangle.Y + zone6.Rectangle.Height, zone6.Rectangle.Width, zone6.Rectangle.Height));
            var zone5 = new AttemptZone(5, new RectangleF(zone6.Rectangle.X + zone6.Rectangle.Width, zone6.Rectangle.Y, zone6.Rectangle.Width, zone6.Rectangle.Height));

            var zone2 = new AttemptZone(2, new RectangleF(zone3.Rectangle.X + zone3.Rectangle.Width, zone3.Rectangle.Y, zone3.Rectangle.Width, zone3.Rectangle.Height));
            var zone4 = new AttemptZone(4, new RectangleF(zone5.Rectangle.X + zone5.Rectangle.Width, zone5.Rectangle.Y, zone5.Rectangle.Width, zone5.Rectangle.Height));

            var zone1 = new AttemptZone(1, new RectangleF(zone2.Rectangle.X + zone2.Rectangle.Width, zone2.Rectangle.Y, zone2.Rectangle.Width, zone2.Rectangle.Height));

            this._zones.Add(zone1);
            this._zones.Add(zone2);
            this._zones.Add(zone3);
            this._zones.Add(zone4);
            this._zones.Add(zone5);
            this._zones.Add(zone6);
            this._zones.Add(zone7);
            this._zones.Add(zone8);
            this._zones.Add(zone9);
            this._zones.Add(zone10);
            this._zones.Add(zone11);
            this._zones.Add(zone12);
            this._zones.Add(zone13);
            this._zones.Add(zone14);
            this._zones.Add(zone15);
            this._zones.Add(zone16);

            if (this._logger.IsDebugEnabled)
            {
                foreach (var zone in this._zones)
                {
                    this._logger.Debug(zone.ToString());
                }
            }
        }

        /**
         * I have found some situations where elvitra coordinates are passed when coordinates are not correct
         * I have introduced this method for avoiding problems with our alg
         */
        private float normalizeCoordinate(float coordinate)
        {
            // Clamps into 0–100: for example -3 becomes 0 and 104 becomes 100.
            if (coordinate < 0)
            {
                coordinate = 0;
            }
            if (coordinate > 100)
            {
                coordinate = 100;
            }

            return coordinate;
        }

        /// <summary>
        /// Returns the Id of the zone whose rectangle contains the clamped point, or -1. The loop
        /// doesn't stop at a match, so the last containing zone in list order would win.
        /// RectangleF.Contains excludes the far X and Y edges, so a coordinate clamped to 100 falls
        /// in no zone. Example: (50, 10) lies within 48.4–51.6 and 0–19, giving zone 5.
        /// </summary>
        public int GetMatchingZoneId(float elvitraY, float elvitraZ)
        {
            int result = -1;

            elvitraY = normalizeCoordinate(elvitraY);
            elvitraZ = normalizeCoordinate(elvitraZ);

            foreach(var zone in this._zones)
            {
                if (zone.Rectangle.Contains(elvitraY, elvitraZ))
                {
                    result = zone.Id;
                }
            }

            return result;
        }

        public int GetGoalX(float elvitraY)
        {
            // The two tests overlap across the goal mouth, so every value passes and is scaled to
            // 0–4500, a goal's point between the posts too.
            if (elvitraY >= GOAL_RIGHT_DISTANCE || elvitraY <= (100 - GOAL_RIGHT_DISTANCE))
            {
                // Example: 50 gives 50 * 4500 / 100 = 2250.
                return Convert.ToInt32(elvitraY * 4500 / 100);
            }

            return -1;
        }

        public int GetGoalY(float elvitraZ)
        {
            // Only heights up to GOAL_TOP_DISTANCE (38) are scaled onto 0–1800, e.g. 20 gives 360
            // and 38 gives 684; anything higher returns -1.
            if (elvitraZ <= GOAL_TOP_DISTANCE)
            {
                return Convert.ToInt32(elvitraZ * 1800 / 100);
            }

            return -1;
        }

        /// <summary>
        /// Turns a saved attempt and its matching save event into one or two actions: the shot,
        /// then the defending action unless the save is a catch. The shot starts as Bad and becomes
        /// GoalkeeperCatch only in the catch branch. Nothing is added to currentMove here.
        /// </summary>
        public static List<GarbetoAction> CreateShotActions(ElvaNor attemptSavedEvent, ElvaNor saveEvent, GarbetoAction lastAction, GarbetoMove currentMove)
        {
            var shot = (GarbetoAction)attemptSavedEvent.Action.Clone();
            shot.ActionType = new Shot();
            shot.Result = (int)GarbetoAction.EActionResult.Bad;

            //Compute shot type
            shot.ShotMoveType = Attempt.GetShotType(attemptSavedEvent, currentMove, false);

            GarbetoAction block = null;
            // Qualifier 94 is tested first, so it wins even when catch qualifiers are also
            // present.
            if (saveEvent.HasQualifier(94))
            {
                //Not a block but a clearance
                block = (GarbetoAction)saveEvent.Action.Clone();
                block.ActionType = new ShortClearance();
                block.Result = (int)GarbetoAction.EActionResult.Bad;
            }
            else if (saveEvent.HasQualifier(92) || saveEvent.HasQualifier(176) || saveEvent.HasQualifier(93) || saveEvent.HasQualifier(177))
            {
                // No second action is created; the shot's result alone records the catch.
                shot.Result = (int)GarbetoAction.EActionResult.GoalkeeperCatch;
            }
            else
            {
                //It is safe because we have discarded some qualifiers in last switch
                block = (GarbetoAction)saveEvent.Action.Clone();
                if (saveEvent.HasQualifier(182))
                {
                    block.ActionType = new GkHandClearance();
                }
                else
                {
                    block.ActionType = new GkClearShot();
                }

                block.Result = (int)GarbetoAction.EActionResult.Bad;
            }

            var ret = new List<GarbetoAction>();
            ret.Add(shot);
            if (block != null)
            {
                ret.Add(block);
            }

            return ret;
        }

        /// <summary>
        /// Classifies how a shot arose. Qualifiers 28, 9 and 26 decide outright, in that order.
        /// Otherwise the action before the shot decides: a post hit, a clearance by the other team,
        /// or a ball transmission by the shooter's team in a move started by a goalkeeper kick,
        /// corner, throw-in or free kick. Any other same-team predecessor gives CollectiveMove; an
        /// other-team predecessor that isn't a clearance leaves Other. A solo run by the shooter
        /// then replaces Other or CollectiveMove with IndividualMove.
        /// </summary>
        public static int GetShotType(ElvaNor attempt, GarbetoMove currentMove, bool lastActionIsTheShot)
        {
            GarbetoAction previousAction = null;
            int index = -1;
            // When the shot is already the move's last action, it is skipped so that index points
            // at the action before it.
            if (lastActionIsTheShot)
            {
                index = currentMove.Actions.Count - 2;
            }
            else
            {
                index = currentMove.Actions.Count - 1;
            }

            // With no earlier action (index -1), previousAction stays null and only the
            // individual-move check below applies.
            if (index >= 0)
            {
                previousAction = currentMove.Actions[index];
            }

            var result = (int)EShotTypes.Other;

            if (attempt.HasQualifier(28))
            {
                return (int)EShotTypes.OwnGoal;
            }

            if (attempt.HasQualifier(9))
            {
                return (int)EShotTypes.FromPenalty;
            }

            if (attempt.HasQualifier(26))
            {
                return (int)EShotTypes.FromDirectFreeKick;
            }

            if (previousAction != null)
            {
                if (previousAction.Result == (int)GarbetoAction.EActionResult.BallHitsPost)
                {
                    return (int)EShotTypes.BallComingFromPost;
                }

                if (previousAction.TeamCode != attempt.TeamCode)
                {
                    if (previousAction.ActionType.IsClearance == true)
                    {
                        return (int)EShotTypes.FromClearance;
                    }
                }
                else
                {
                    // Needs a transmission that isn't a shot; a move start code outside these four
                    // falls through to CollectiveMove.
                    if (previousAction.ActionType.IsBallTransmission && !previousAction.ActionType.IsShot)
                    {
                        if (currentMove.MoveInitCode == (int)GarbetoMove.EInitMoveType.GoalkeeperKickAfterCaught)
                        {
                            return (int)EShotTypes.GoalkeeperKickThanShot;
                        }
                        else if (currentMove.MoveInitCode == (int)GarbetoMove.EInitMoveType.CornerKick)
                        {
                            return (int)EShotTypes.CornerThanShot;
                        }
                        else if (currentMove.MoveInitCode == (int)GarbetoMove.EInitMoveType.ThrowIn)
                        {
                            return (int)EShotTypes.ThrowInThanShot;
                        }
                        else if (currentMove.MoveInitCode == (int)GarbetoMove.EInitMoveType.FreeKick)
                        {
                            return (int)EShotTypes.FreeKickThanShot;
                        }
                    }

                    result = (int)EShotTypes.CollectiveMove;
                }
            }

            //We look for the number of times player is implied in a move
            var found = true;
            // counter starts at 1 for the shot itself and gains one for each consecutive earlier
            // action by the same player and team.
            var counter = 1;
            var i = index;
            while (i >= 0 && found)
            {
                var act = currentMove.Actions[i];
                if (act.PlayerShirtNumber == attempt.Action.PlayerShirtNumber && act.TeamCode == attempt.Action.TeamCode)
                {
                    counter++;
                    i--;
                }
                else
                {
                    found = false;
                }
            }

            // IndividualMove when every earlier action is the shooter's (including an empty move,
            // where i starts at -1) or at least two in a row are. Example: #7 pass, #9 run, #9
            // dribble, then a shot by #9. The walk counts the dribble and the run (counter 3) and
            // stops at #7, and 3 > 2 gives IndividualMove.
            if (i < 0 || counter > 2)
            {
                result = (int)EShotTypes.IndividualMove;
            }

            return result;
        }

        public enum EShotTypes
        {
            CollectiveMove = 1,
            IndividualMove = 2,
            FromPenalty = 3,
            FromClearance = 4,
            OwnGoal = 5,
            Other = 6,
            FromDirectFreeKick = 7,
            FreeKickThanShot = 8,
            CornerDirectToGoal = 9,
            CornerThanShot = 10,
            ThrowInThanShot = 11,
            GoalkeeperKickThanShot = 12,
            BallComingFromPost = 13,
        }

        /// <summary>
        /// Equal to the 1.7 strip width and the 12.6 band height laid out in initZones.
        /// </summary>
        private const float CLOSE_POST_DISTANCE = 1.7f;
        private const float CLOSE_BAR_DISTANCE = 12.6f;

        /**
         * From zone 8 detection part of garbeto logic document
         */
        private const float GOAL_RIGHT_DISTANCE = 45.2f; //(100-9.6)/2
        /// <summary>
        /// GetGoalY's limit, the same 38 at which the inner goal rows end in initZones.
        /// </summary>
        private const float GOAL_TOP_DISTANCE = 38f;

        private const float GOAL_WIDTH = 9.6f;

        private const int GARBETO_GOAL_WIDTH = 4500;
        private const int GARBETO_GOAL_HEIGHT = 1800;

        private ILog _logger;
        private List<AttemptZone> _zones;
    }

    /// <summary>
    /// Pairs a zone number with its rectangle; ToString prints the far corner as x2 = X + Width and
    /// y2 = Y + Height.
    /// </summary>
    public class AttemptZone
    {
        public AttemptZone(int id, RectangleF rectangle)
        {
            this._id = id;
            this._rectangle = rectangle;
        }

        public override string ToString()
        {
            return string.Format("zone:{0} [x1:{1}, y1:{2}; x2:{3}, y2:{4}]",
                this._id, this._rectangle.X, this._rectangle.Y, 
                this._rectangle.X + this._rectangle.Width, 
                this._rectangle.Y + this._rectangle.Height);
        }

        public int Id
        {
            get { return this._id; }
        }

        public RectangleF Rectangle
        {
            get { return this._rectangle; }
        }

        private int _id;
        private RectangleF _rectangle;
    }
}
