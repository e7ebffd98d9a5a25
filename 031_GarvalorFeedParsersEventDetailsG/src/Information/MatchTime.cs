using System;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    /// <summary>
    /// This class stores a position in a match (period, minute and second) and implements IComparable
    /// </summary>
    public class MatchTime : IComparable<MatchTime>
    {
        #region members
        int _periodId;
        int _minute;
        int _second;
        #endregion members

        #region constructors
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="periodId"></param>
        /// <param name="minute"></param>
        /// <param name="second"></param>
        public MatchTime(int periodId, int minute, int second)
        {
            this._periodId = periodId;
            this._minute = minute;
            this._second = second;
        }
        #endregion constructors

        #region IComparable<MatchTime> Members
        /// <summary>
        /// Implementation of the way to compare a Match Time to another Match Time
        /// </summary>
        /// <param name="other"></param>
        /// <returns></returns>
        public int CompareTo(MatchTime other)
        {
            // Periods are compared first, so any time in a later period sorts after every time in
            // an earlier one, whatever the minutes say.
            if (other.PerdioId != this.PerdioId)
            {
                return this.PerdioId.CompareTo(other.PerdioId);
            }

            // Flattens to seconds within the period so a minute/second pair compares as one
            // number, e.g. 45:30 becomes 2730 and sorts after 45:05 (2705).
            int secThis = this.Minute * 60 + this.Second;
            int secOther = other.Minute * 60 + other.Second;

            return secThis.CompareTo(secOther);
        }
        #endregion

        #region References
        /// <summary>
        /// Gets the period id.
        /// </summary>
        /// <value>The perdio id.</value>
        public int PerdioId
        {
            get { return _periodId; }
        }

        /// <summary>
        /// Gets the minute.
        /// </summary>
        /// <value>The minute.</value>
        public int Minute
        {
            get { return _minute; }
        }

        /// <summary>
        /// Gets the second.
        /// </summary>
        /// <value>The second.</value>
        public int Second
        {
            get { return _second; }
        }
        #endregion references
    }
}
