/*
 * Long goal kick with type id 21, counted as a ball transmission.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class LongGoalKick : ActionBase
    {
        public override int TypeId { get { return 21; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Long goal kick"; } }
    }
}
