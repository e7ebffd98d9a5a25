/*
 * Dribbling action with type id 13 and no clearance, transmission or shot flag.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class Dribble : ActionBase
    {
        public override int TypeId { get { return 13; } }

        public override string Name { get { return "Dribbling"; } }
    }
}
