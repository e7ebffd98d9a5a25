/*
 * Pass from one side to the other with type id 6, counted as a ball transmission.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class PassSideToSide : ActionBase
    {
        public override int TypeId { get { return 6; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Pass side to side"; } }

    }
}
