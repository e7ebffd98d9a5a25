/*
 * Ball control with type id 16; every ActionBase flag is left false.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class Control : ActionBase
    {
        public override int TypeId { get { return 16; } }

        public override string Name { get { return "Control of the ball"; } }
    }
}
