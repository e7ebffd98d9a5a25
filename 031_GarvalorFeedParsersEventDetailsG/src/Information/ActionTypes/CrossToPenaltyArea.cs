/*
 * Cross into the penalty area with type id 9, counted as a ball transmission but not a shot.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class CrossToPenaltyArea : ActionBase
    {
        public override int TypeId { get { return 9; } }

        public override bool IsBallTransmission { get { return true; } }
        
        public override string Name { get { return "Cross to the penalty area"; } }
    }
}
