/*
 * Pass after the ball comes off the post or bar, with type id 1 like NormalPass; counted as a ball
 * transmission.
 */
using System.Linq;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class PassFromPost : ActionBase
    {
        public override int TypeId { get { return 1; } }

        public override bool IsBallTransmission { get { return true; } }
    
        public override string Name { get { return "Pass coming from the post/bar"; } }
    }
}
