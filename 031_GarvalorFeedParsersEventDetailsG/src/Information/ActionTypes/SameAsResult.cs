/*
 * Internal action whose type id stays -1, as in ActionBase, named same as result.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    class SameAsResult : ActionBase
    {
        public override int TypeId { get { return -1; } }

        public override string Name { get { return "same as result"; } }
    }
}
