/*
 * Goalkeeper throw with type id 24, counted as a ball transmission and not as a clearance.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class GoalkeeperThrow : ActionBase
    {
        public override int TypeId { get { return 24; } }

        public override bool IsBallTransmission { get { return true; } }
        
        public override string Name { get { return "Goalkeeper throw"; } }
    }
}
