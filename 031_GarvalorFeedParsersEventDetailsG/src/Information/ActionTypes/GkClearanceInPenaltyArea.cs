/*
 * Goalkeeper clearance inside the penalty area with type id 35, flagged as a clearance only.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class GkClearanceInPenaltyArea :ActionBase
    {
        public override int TypeId { get { return 35; } }

        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Goalkeeper clearance in penalty area"; } }
    }
}
