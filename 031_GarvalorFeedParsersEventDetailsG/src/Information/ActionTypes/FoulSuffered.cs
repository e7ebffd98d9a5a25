/*
 * Internal action type 60 for a suffered foul, with all flags false.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    class FoulSuffered : ActionBase
    {
        public override int TypeId {get {return 60;}}

        public override string Name { get { return "Foul suffered"; } }
    }
}
