/*
 * Pass from the middle to the side with type id 3, counted as a ball transmission.
 */
using System.Linq;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class PassMiddleToSide : ActionBase
    {
        public override int TypeId { get { return 3; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Pass from middle to side"; } }

    }
}
