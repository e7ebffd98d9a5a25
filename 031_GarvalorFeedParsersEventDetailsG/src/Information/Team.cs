namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    /// <summary>
    /// This class stores information about a team
    /// </summary>    
    public class Team
    {
        #region references
        /// <summary>
        /// Team id in the internal system
        /// </summary>
        public int ElvitraId
        {
            // Ids default to -1 and names to empty until the team is mapped between the internal
            // system and the feed.
            get { return _elvitraId; }
            set { _elvitraId = value; }
        }

        /// <summary>
        /// Team name in the internal system
        /// </summary>
        public string ElvitraName
        {
            get { return _elvitraName; }
            set { _elvitraName = value; }
        }

        /// <summary>
        /// Team id in the feed
        /// </summary>
        public int GarbetoId
        {
            get { return _garbetoId; }
            set { _garbetoId = value; }
        }

        /// <summary>
        /// Team name in the feed
        /// </summary>
        public string GarbetoName
        {
            get { return _garbetoName; }
            set { _garbetoName = value; }
        }
        #endregion references
        #region members
        private int _elvitraId = -1;
        private string _elvitraName = string.Empty;
        private int _garbetoId = -1;
        private string _garbetoName = string.Empty;
        #endregion members
    }
}
