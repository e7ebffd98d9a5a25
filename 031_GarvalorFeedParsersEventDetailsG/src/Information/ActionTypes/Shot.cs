/*
 * Shot with type id 18; it is the only class here flagged both as a shot and as a ball
 * transmission.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class Shot : ActionBase
    {
        public override int TypeId { get { return 18; } }

        public override bool IsBallTransmission { get { return true; } }

        public override bool IsShot { get { return true; } }

        public override string Name { get { return "Shot"; } }

    }
}
