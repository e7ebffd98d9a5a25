/*
 * Internal action type 62 for a committed foul, with all flags false.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    class FoulCommitted : ActionBase
    {
        public override int TypeId { get { return 62; } }

        public override string Name { get { return "Foul committed"; } }
    }
}
