/*
 * Type id 17; its IsBallTransmission override returns false, the same value ActionBase gives.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class ComingToPenaltyArea : ActionBase
    {
        public override int TypeId { get { return 17; } }

        public override bool IsBallTransmission { get { return false; } }

        public override string Name { get { return "Coming to penalty area"; } }
    }
}
