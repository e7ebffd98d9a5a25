/*
 * Pass from the side to the middle with type id 5, counted as a ball transmission.
 */
using System.Linq;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class PassSideToMiddle : ActionBase
    {
        public override int TypeId { get { return 5; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Pass from side to middle"; } }

    }
}
