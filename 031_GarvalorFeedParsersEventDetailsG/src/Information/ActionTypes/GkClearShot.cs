/*
 * Goalkeeper clearing a shot with type id 34, the same as CleranceInGoalLine; flagged as a
 * clearance.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class GkClearShot : ActionBase
    {
        public override int TypeId { get { return 34; } }

        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Goalkeeper clears a shot"; } }
    }
}
