/*
 * Kick out of another kind with type id 25; all ActionBase flags are false.
 */
using System.Linq;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class KicksOutFromOtherType : ActionBase
    {
        public override int TypeId { get { return 25; } }

        public override string Name { get { return "Kicks out from other types"; } }
    }
}
