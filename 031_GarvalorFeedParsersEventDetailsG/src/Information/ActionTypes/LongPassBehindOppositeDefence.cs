/*
 * Long pass behind the opposing defence with type id 2, counted as a ball transmission.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class LongPassBehindOppositeDefence : ActionBase
    {
        public override int TypeId { get { return 2; } }

        public override bool IsBallTransmission { get { return true; } }

        public override string Name { get { return "Long Pass Behind Opposite Defence"; } }
    }
}
