/*
 * Running with the ball with type id 14; no ActionBase flag is set.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class Running : ActionBase
    {
        public override int TypeId { get { return 14; } }

        public override string Name { get { return "Running with the ball"; } }

    }
}
