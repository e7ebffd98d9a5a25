/*
 * Internal offside action type 56, with all flags false.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    class Offside : ActionBase
    {
        public override int TypeId { get { return 56; } }

        public override string Name { get { return "Offside"; } }
    }
}
