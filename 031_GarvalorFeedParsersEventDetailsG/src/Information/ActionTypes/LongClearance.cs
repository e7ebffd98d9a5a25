namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class LongClearance : ActionBase
    {
        /// <summary>
        /// Long clearance, id 32, counted as a clearance.
        /// </summary>
        public override int TypeId { get { return 32; } }

        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Long clearance"; } }
    }
}
