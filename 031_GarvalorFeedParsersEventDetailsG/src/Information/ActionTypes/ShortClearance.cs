/*
 * Short clearance with type id 31, flagged only as a clearance.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class ShortClearance : ActionBase
    {
        public override int TypeId { get { return 31; } }
        
        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Short clearance"; } }
    }
}
