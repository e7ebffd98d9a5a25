/*
 * Goalkeeper clearance outside the penalty area with type id 38, flagged as a clearance and
 * nothing else.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class GkClearanceOutsidePenaltyArea : ActionBase
    {
        public override int TypeId { get { return 38; } }

        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Clearance of the goalkeeper outside the penalty area"; } }
    }
}
