/*
 * Holds one possession sequence as an ordered list of actions, plus summary fields mapped to
 * database columns through DatabaseField attributes. Actions arrive one at a time through
 * AddAction. The first one fixes the team in possession, and each later one may get a synthetic
 * movement action inserted in front of it. EndMove stores the result on the move and on its last
 * action and closes the move to additions. It then runs PostProcessActions, which renumbers every
 * action and derives start time, start position, players and duration from the first and last
 * actions. The expected order is repeated AddAction calls followed by EndMove.
 */
using System;
using System.Linq;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    public class GarbetoMove
    {
        /// <summary>
        /// The action list starts empty; Id and the team in possession stay at -1 until
        /// GarbetoMoves and the first AddAction set them.
        /// </summary>
        public GarbetoMove()
        {
            this._logger = LogManager.GetLogger(GetType().Name);
            this._actions = new GarbetoActions();
        }

        ~GarbetoMove()
        {
        }

        /// <summary>
        /// Appends an action and stamps it with this move's Id. From the second action on, the
        /// previous and new actions are compared, and any synthetic movement goes just before the
        /// new one. The new action therefore stays last and is the one compared on the next call,
        /// never the synthetic one.
        /// </summary>
        public void AddAction(GarbetoAction action)
        {
            // Once EndMove has run, adding throws instead of changing a move whose summary fields
            // were already derived.
            if (IsEnded == true)
            {
                throw new InvalidOperationException("It is not possible to add an action to an already finished move");
            }

            this._actions.Add(action);
            action.MoveId = this.Id;

            if (this._actions.Count == 1)
            {
                // Only the first action sets possession; later actions by the other team never
                // change it.
                this._teamInPossession = action.TeamCode;
            }
            else
            {
                var lastAction = this._actions[this._actions.Count - 2];
                var currentAction = this._actions[this._actions.Count - 1];

                var move = ComputeMovement(currentAction, lastAction);
                if (move != null)
                {
                    // Inserting at Count - 1 puts the synthetic action between the two real ones:
                    // [prev, current] becomes [prev, movement, current].
                    this._actions.Insert(this._actions.Count - 1, move);
                }
            }
        }

        /// <summary>
        /// Works only on a move with actions; an empty move just logs an error and stays open.
        /// IsEnded isn't checked here, so a later call can replace a non-goal result and rerun
        /// post-processing.
        /// </summary>
        public void EndMove(int result)
        {
            if (Actions.Count > 0)
            {
                //This happens when two moves end with goals, i.e. overwrite previously set move result code
                if (this.Result == (int)GarbetoAction.EActionResult.Goal || this.Result == (int)GarbetoAction.EActionResult.OwnGoalTeamInPossession)
                {
                    // A Goal or OwnGoalTeamInPossession result is kept; the move, its last action
                    // and IsEnded are left as they were.
                    this._logger.Warn(string.Format("[GOAL OVERWRITE] Trying to overwrite Goal/OwnGoal with another result type: {0} - IGNORED", result));
                    return;
                }

                this.Result = result;
                // The move's result is also written onto its final action, so that action carries
                // the outcome.
                LastAction.Result = this.Result;
                this._isEnded = true;
                // Post-processing runs after all insertions made by AddAction, so indices and
                // first/last fields reflect the final list.
                PostProcessActions();
            }
            else
            {
                this._logger.Error("[LOGIC EXCEPTION] It is not possible end a move which doesn't have actions");
            }
        }

        /// <summary>
        /// Drops only the last entry: a synthetic movement inserted ahead of it remains, and an
        /// ended move stays ended.
        /// </summary>
        public void RemoveLastAction()
        {
            if (Actions.Count > 0)
            {
                Actions.RemoveAt(Actions.Count - 1);
            }
        }

        public override string ToString()
        {
            // Header with init code and possession team, then one line per action, synthetic ones
            // included.
            var sb = string.Format("Move startType:{0}, teamInPossession:{1}", this.MoveInitCode, this.TeamInPossession);
            foreach (var action in Actions)
            {
                sb += "\n" + action.ToString();
            }

            return sb;
        }

        /// <summary>
        /// Returns a synthetic ComingToPenaltyArea or Running action for two consecutive actions of
        /// the possessing team, or null. Both actions must belong to TeamInPossession, and a
        /// coordinate of 0 is treated as missing.
        /// </summary>
        private GarbetoAction ComputeMovement(GarbetoAction currentAction, GarbetoAction previousAction)
        {
            GarbetoAction result = null;
            if (currentAction.TeamCode == TeamInPossession && currentAction.TeamCode == previousAction.TeamCode)
            {
                //We don't take into account direction because we have already transformed the coordinates taking this into account
                int prevX, prevY;
                // The ball is taken to start where the previous action ended; if either result
                // coordinate is 0, the previous action's own position is used instead.
                if (previousAction.ResultX != 0 && previousAction.ResultY != 0)
                {
                    prevX = previousAction.ResultX;
                    prevY = previousAction.ResultY;
                }
                else
                {
                    prevX = previousAction.X;
                    prevY = previousAction.Y;
                }

                var currentX = currentAction.X;
                var currentY = currentAction.Y;

                // A current position with a 0 coordinate yields no movement.
                if (currentX != 0 && currentY != 0)
                {
                    // Entering the attacking penalty area takes priority over distance: crossing
                    // into the area produces ComingToPenaltyArea whatever the length.
                    if (!Pitch.InAttackingPenaltyAreaGarbeto(prevX, prevY, previousAction.Direction) &&
                         Pitch.InAttackingPenaltyAreaGarbeto(currentX, currentY, currentAction.Direction))
                    {
                        result = (GarbetoAction)currentAction.Clone();
                        result.ActionType = new ComingToPenaltyArea();
                    }
                    else
                    {
                        var lenght = Pitch.GetLenghtGarbeto(prevX, prevY, currentX, currentY);
                        // Only gaps longer than 15 on the Pitch.GetLenghtGarbeto scale produce a
                        // Running action, and never before an action with code 56.
                        if (lenght > 15f && currentAction.ActionCode != 56)
                        {
                            result = (GarbetoAction)currentAction.Clone();
                            result.ActionType = new Running();
                        }
                    }

                    if (result != null)
                    {
                        // The start point is the same point the distance above was measured
                        // from, prevX and prevY.
                        result.Result = (int)GarbetoAction.EActionResult.Ok;
                        result.X = prevX;
                        result.Y = prevY;
                        result.ResultX = currentAction.X;
                        result.ResultY = currentAction.Y;
                        result.CorporalCharacteristic = -1;
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Walks the final list once, rewriting MoveId, the 0-based ActionIndex, IsLastAction and
        /// PossessionTeamCode on every action. It also tracks the last shirt number seen from the
        /// possessing team. The first action supplies the move's clock, period, start point,
        /// direction and first player; after the loop the last one supplies the end fields and
        /// duration.
        /// </summary>
        private void PostProcessActions()
        {
            GarbetoAction lastAction = null;
            // Stays -1 if no action belongs to the team in possession.
            var lastPlayerInPossessionShirtNumber = -1;

            for (int i = 0; i < Actions.Count; i++)
            {
                lastAction = Actions[i];

                lastAction.MoveId = this.Id;
                lastAction.ActionIndex = i;
                // Every flag is reset to 0 first, so only the final action ends with 1, even after
                // RemoveLastAction or a repeated EndMove.
                lastAction.IsLastAction = 0;
                lastAction.PossessionTeamCode = this.TeamInPossession;

                if (lastAction.TeamCode == this.TeamInPossession)
                {
                    lastPlayerInPossessionShirtNumber = lastAction.PlayerShirtNumber;
                }

                if (i == 0)
                {
                    Minute = lastAction.Minute;
                    Second = lastAction.Second;
                    Period = lastAction.Period;
                    StartX = lastAction.X;
                    StartY = lastAction.Y;
                    StartDirection = lastAction.Direction;

                    FirtPlayerShirtNumber = lastAction.PlayerShirtNumber;
                }

                //We have been computing target zones on the fly in the pass and throwin logic because
                //we didn't have the next action, so at the time of the out of the field or not on target event
                //we were able to compute the target zone, but we must null this field as out and nontarget
                //actions are not target actions in garbeto
                if (lastAction.Result == (int)GarbetoAction.EActionResult.OutLine || lastAction.Result == (int)GarbetoAction.EActionResult.Bad)
                {
                    lastAction.TargetZone = 0;
                }
            }

            // lastAction is null only for an empty list, which EndMove already rules out.
            if (lastAction != null)
            {
                lastAction.IsLastAction = 1;
                LastPlayerShirtNumber = lastAction.PlayerShirtNumber;
                // Seconds from the first action to the last. Example: a start at 10:50 (650 s) and
                // an end at 11:05 (665 s) give 15. Period is not part of the sum, only minute and
                // second.
                Duration = (lastAction.Minute * 60 + lastAction.Second) - ((Minute * 60) + Second);
                // A negative value, meaning the last action's clock reads earlier than the
                // first's, is logged with the whole move and clamped to 0.
                if (Duration < 0)
                {
                    this._logger.Error("[DURATION] Move duration is computed as negative. Setting to 0."+this.ToString());
                    Duration = 0;
                }

                LastTeam = lastAction.TeamCode;
                if (_logger.IsDebugEnabled)
                {
                    this._logger.Debug(string.Format("[DURATION] Move id:{0}, actions count:{1}, duration:{2}", this.Id, this.Actions.Count, this.Duration));
                }
            }

            this.LastPlayerInPossessionShirtNumber = lastPlayerInPossessionShirtNumber;
        }

        /// <summary>
        /// The setter replaces the list wholesale; its actions keep their MoveId and indices until
        /// the next post-processing.
        /// </summary>
        public GarbetoActions Actions
        {
            get { return this._actions; }
            set
            {
                this._actions = value;
            }
        }

        /// <summary>
        /// Null on an empty move, so callers must check before use.
        /// </summary>
        public GarbetoAction LastAction
        {
            get
            {
                if (this._actions.Count > 0)
                {
                    return this._actions[this._actions.Count - 1];
                }

                return null;
            }
        }

        [DatabaseField("ID")]
        public int Id
        {
            get { return this._id; }
            set { this._id = value; }
        }

        [DatabaseField("CodigoEquipo")]
        public int TeamInPossession
        {
            get { return this._teamInPossession; }
            set { this._teamInPossession = value; }
        }

        [DatabaseField("Parte")]
        public int Period
        {
            get { return this._period; }
            set { this._period = value; }
        }

        [DatabaseField("Minuto")]
        public int Minute
        {
            get { return this._minute; }
            set { this._minute = value; }
        }

        [DatabaseField("Segundo")]
        public int Second
        {
            get { return this._second; }
            set { this._second = value; }
        }

        [DatabaseField("ICX")]
        public int StartX
        {
            get { return this._startX; }
            set { this._startX = value; }
        }

        [DatabaseField("ICY")]
        public int StartY
        {
            get { return this._startY; }
            set { this._startY = value; }
        }

        [DatabaseField("IDir")]
        public int StartDirection
        {
            get { return this._startDirection; }
            set { this._startDirection = value; }
        }

        [DatabaseField("Portero")]
        public int OppositeGoalkeeperShirtNumber
        {
            get { return this._oppositeGoalkeeperShirtNumber; }
            set { this._oppositeGoalkeeperShirtNumber = value; }
        }

        [DatabaseField("CodInicio")]
        public int MoveInitCode
        {
            get { return this._moveInitCode; }
            set { this._moveInitCode = value; }
        }

        [DatabaseField("TiempoDuracion")]
        public int Duration
        {
            get { return this._duration; }
            set { this._duration = value; }
        }

        [DatabaseField("JugadorInicial")]
        public int FirtPlayerShirtNumber
        {
            get { return this._firtPlayerShirtNumber; }
            set { this._firtPlayerShirtNumber = value; }
        }

        [DatabaseField("JugadorFinal")]
        public int LastPlayerShirtNumber
        {
            get { return this._lastPlayerShirtNumber; }
            set { this._lastPlayerShirtNumber = value; }
        }

        [DatabaseField("JugadorFinalEP")]
        public int LastPlayerInPossessionShirtNumber
        {
            get { return this._lastPlayerInPossessionShirtNumber; }
            set { this._lastPlayerInPossessionShirtNumber = value; }
        }

        [DatabaseField("CodigoEquipoFinaliza")]
        public int LastTeam
        {
            get { return this._lastTeam; }
            set { this._lastTeam = value; }
        }

        [DatabaseField("Resultado")]
        public int Result
        {
            get { return this._result; }
            set { this._result = value; }
        }

        /// <summary>
        /// Read-only: only EndMove sets it, and nothing here clears it.
        /// </summary>
        public bool IsEnded
        {
            get { return this._isEnded; }
        }

        /// <summary>
        /// GoalKick and Corner are aliases for KickOffAfterOut and CornerKick, so a MoveInitCode of
        /// 2 or 3 matches both names.
        /// </summary>
        public enum EInitMoveType
        {
            ThrowIn = 1,
            KickOffAfterOut = 2,
            CornerKick = 3,
            FreeKick = 4,
            RecoveredBall = 5,
            PenaltyKick = 6,
            GoalkeeperKickAfterCaught = 7,
            KickOff = 8,
            Other =  9,
            GoalKick = KickOffAfterOut,
            Corner = CornerKick
        }

        /// <summary>
        /// The result codes (GarbetoAction.EActionResult) under the names the move logic reads.
        /// </summary>
        public enum EMoveEndType
        {
            Clearance = GarbetoAction.EActionResult.Ok,
            MissedPass = GarbetoAction.EActionResult.Bad,
            Out = GarbetoAction.EActionResult.OutEndLine,
            Offside = GarbetoAction.EActionResult.Offside,
            Goal = GarbetoAction.EActionResult.Goal,
            Recovery = GarbetoAction.EActionResult.LostOrRecovery,
            SaveShot = GarbetoAction.EActionResult.GoalkeeperCatch,
            Foul = GarbetoAction.EActionResult.FoulSuffered,
            FoulPenalty = GarbetoAction.EActionResult.PenaltySuffered,
            FoulRedCard = GarbetoAction.EActionResult.FoulCommitted,
            RedCardPenalty = GarbetoAction.EActionResult.PenaltyCommitted,
            GoalDisallowed = GarbetoAction.EActionResult.OwnGoalTeamInPossession
        }

        public enum EPeriodType
        {
            Penalties = 5
        }

        private log4net.ILog _logger;
        private GarbetoActions _actions;

        /// <summary>
        /// -1 marks a move that GarbetoMoves has not yet given an identity.
        /// </summary>
        private int _id = -1;
        private int _period;
        private int _minute;
        private int _second;
        private int _startX;
        private int _startY;
        private int _startDirection;
        /// <summary>
        /// -1 until the first action is added.
        /// </summary>
        private int _teamInPossession = -1;
        private int _oppositeGoalkeeperShirtNumber;
        private int _moveInitCode;
        private int _duration;
        private int _firtPlayerShirtNumber;
        private int _lastPlayerShirtNumber;
        private int _lastPlayerInPossessionShirtNumber;
        private int _lastTeam;
        private int _result;
        private bool _isEnded;
    }
}
