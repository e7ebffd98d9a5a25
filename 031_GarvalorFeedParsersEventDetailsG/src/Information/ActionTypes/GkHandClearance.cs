/*
 * Goalkeeper clearance by hand with type id 37, counted as a clearance only.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class GkHandClearance : ActionBase
    {
        public override int TypeId { get { return 37; } }

        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Clearance with hand of the goalkeeper"; } }

    }
}
