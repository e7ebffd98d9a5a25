/*
 * Builds one Garbeto foul action from a pair of free-kick events, the won side and the lost side.
 * Which side's action is cloned, and whether it is a suffered or committed foul, depends first on
 * whether the lost event has a qualifier that always means a committed foul. Otherwise it depends
 * on which team is the current actor. Result coordinates and direction always come from the won
 * event, mapped through Pitch.
 */
using System;
using System.Linq;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils
{
    public static class Foul
    {
        /// <summary>
        /// currentTeamActor sets the perspective: if it is the winning team, the foul is recorded
        /// as suffered by the winner, otherwise as committed by the loser. CorporalCharacteristic
        /// holds the other player's shirt number, or -1 for always-committed fouls. Qualifier 9 on
        /// the won event turns either type into its penalty variant, and Result takes the chosen
        /// type's TypeId.
        /// </summary>
        public static GarbetoAction CreateFoul(ElvaNor freeKickWon, ElvaNor freeKickLost, int currentTeamActor)
        {
            GarbetoAction foul;
            if (IsAlwaysCommittedFoul(freeKickLost) == false)
            {
                if (freeKickWon.Action.TeamCode == currentTeamActor)
                {
                    foul = (GarbetoAction)freeKickWon.Action.Clone();
                    foul.ActionType = new FoulSuffered();
                    foul.CorporalCharacteristic = freeKickLost.Action.PlayerShirtNumber;
                    if (freeKickWon.HasQualifier(9))
                    {
                        foul.ActionType = new PenaltySuffered();
                    }

                    foul.Result = foul.ActionType.TypeId;
                }
                else
                {
                    foul = (GarbetoAction)freeKickLost.Action.Clone();
                    foul.ActionType = new FoulCommitted();
                    foul.CorporalCharacteristic = freeKickWon.Action.PlayerShirtNumber;
                    if (freeKickWon.HasQualifier(9))
                    {
                        foul.ActionType = new PenaltyCommitted();
                    }

                    foul.Result = foul.ActionType.TypeId;
                }

                foul.FoulType = GetFoulType(freeKickLost);
            }
            else
            {
                foul = (GarbetoAction)freeKickLost.Action.Clone();
                foul.ActionType = new FoulCommitted();
                foul.CorporalCharacteristic = -1;
                if (freeKickWon.HasQualifier(9))
                {
                    foul.ActionType = new PenaltyCommitted();
                }

                foul.Result = foul.ActionType.TypeId;
                foul.FoulType = GetFoulType(freeKickLost);
            }

            //Although sources are taken from the lost free kick we compute the direction based on 
            //the won free kick
            foul.ResultDirectionOfPlay = Pitch.GetGarbetoDirection(freeKickWon.Direction);
            foul.ResultX = Pitch.GetGarbetoXCoordinate(freeKickWon.X, freeKickWon.Direction);
            foul.ResultY = Pitch.GetGarbetoYCoordinate(freeKickWon.Y, freeKickWon.Direction);

            return foul;
        }

        /// <summary>
        /// True if any of the six listed qualifiers is present; CreateFoul then always records a
        /// committed foul from the lost side.
        /// </summary>
        public static bool IsAlwaysCommittedFoul(ElvaNor freeKick)
        {
            return freeKick.HasQualifier(10) ||
                    freeKick.HasQualifier(132) ||
                    freeKick.HasQualifier(34) ||
                    freeKick.HasQualifier(95) ||
                    freeKick.HasQualifier(11) ||
                    freeKick.HasQualifier(184);
        }

        /// <summary>
        /// Qualifiers are checked in the order 12, 132, 10, so an event carrying several gets the
        /// first match; for example, 12 and 10 together give DangerousAction.
        /// </summary>
        private static int GetFoulType(ElvaNor freeKickLost)
        {
            if (freeKickLost.HasQualifier(12))
            {
                return (int)EFoulType.DangerousAction;
            }

            if (freeKickLost.HasQualifier(132))
            {
                return (int)EFoulType.Dive;
            }

            if (freeKickLost.HasQualifier(10))
            {
                return (int)EFoulType.Hand;
            }

            return (int)EFoulType.Other;
        }

        private enum EFoulType
        {
            Hand = 4,
            Other = 5,
            Dive = 6,
            DangerousAction = 7
        }
    }
}
