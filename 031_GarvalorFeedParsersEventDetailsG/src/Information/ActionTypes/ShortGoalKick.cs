/*
 * Short goal kick with type id 22, counted as a ball transmission.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class ShortGoalKick : ActionBase
    {
        public override int TypeId { get { return 22; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Short goal kick"; } }
    }
}
