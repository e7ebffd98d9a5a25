/*
 * Internal action type 61 for a suffered penalty, with all flags false.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    class PenaltySuffered : ActionBase
    {
        public override int TypeId { get { return 61; } }

        public override string Name { get { return "Penalty suffered"; } }
    }
}
