/*
 * Goalkeeper kick from hands with type id 23; every ActionBase flag stays false.
 */
using System.Linq;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class GkKickFromHands : ActionBase
    {
        public override int TypeId { get { return 23; } }

        public override string Name { get { return "Goalkeeper kicks from hands"; } }
    }
}
