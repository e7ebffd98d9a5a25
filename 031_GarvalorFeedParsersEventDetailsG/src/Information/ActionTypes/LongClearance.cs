namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class LongClearance : ActionBase
    {
        /// <summary>
        /// Id 32 with clearance flag; the name text equals ShortClearance's.
        /// </summary>
        public override int TypeId { get { return 32; } }

        public override bool IsClearance { get { return true; } }

        public override string Name { get { return "Short clearance"; } }
    }
}
