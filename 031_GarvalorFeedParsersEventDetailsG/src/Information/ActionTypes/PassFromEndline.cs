/*
 * Pass from the end line with type id 7, counted as a ball transmission only.
 */
using System.Linq;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class PassFromEndline : ActionBase
    {
        public override int TypeId { get { return 7; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Pass from the end line"; } }
    }
}
