/*
 * Ordinary pass with type id 1, which it shares with PassFromPost; counted as a ball transmission.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class NormalPass : ActionBase
    {
        public override int TypeId { get { return 1; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Normal pass"; } }

    }
}
