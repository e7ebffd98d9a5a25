/*
 * Internal action type 63; every ActionBase flag is left false.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    class PenaltyCommitted:ActionBase
    {
        public override int TypeId { get { return 63; } }

        public override string Name { get { return "Penalty suffered"; } }
    }
}
