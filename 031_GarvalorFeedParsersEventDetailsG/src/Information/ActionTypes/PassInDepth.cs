/*
 * Pass in depth with type id 4, counted as a ball transmission.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class PassInDepth : ActionBase
    {
        public override int TypeId { get { return 4; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Pass in depth"; } }

    }
}
