/*
 * Goal-line clearance with type id 34, which it shares with GkClearShot; flagged as a clearance.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class CleranceInGoalLine : ActionBase
    {
        public override int TypeId { get { return 34; } }

        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Clearance in the goal line"; } }
    }
}
