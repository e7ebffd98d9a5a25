using System;
using System.Collections.Generic;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using System.Linq;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    /// <summary>
    /// This class stores a substitution event
    /// </summary>    
    public class Substitution
    {
        #region members
        /// <summary>
        /// Defaults of -1 and empty mark columns not filled from the feed.
        /// </summary>
        private int _minute = -1;
        private int _second = -1;
        private int _period_id = -1;
        private string _teamName = string.Empty;
        private int _teamCode = -1;
        private int _playerOnShirtNumber = -1;
        private int _playerOffShirtNumber = -1;
        #endregion members
        #region constructors
        /// <summary>
        /// Constructor of class.
        /// </summary>
        public Substitution()
        {
        }
        #endregion constructors
        #region references
        /// <summary>
        /// Gets the minute in the match.
        /// Represents the field MinutoPartido.
        /// </summary>
        /// <value>The minute</value>
        [DatabaseField("MinutoPartido")]
        public int Minute
        {
            get { return _minute; }
            set{ _minute = value; }
        }
        /// <summary>
        /// Gets the second in the match..
        /// Represents the field SegundoPartido.
        /// </summary>
        /// <value>The second</value>
        [DatabaseField("SegundoPartido")]
        public int Second
        {
            get { return _second; }
            set { _second = value; }
        }
        /// <summary>
        /// Gets the period id.
        /// Represents the field IDParte.
        /// </summary>
        /// <value>The period id</value>
        [DatabaseField("IDParte")]
        public int PeriodId
        {
            get { return _period_id; }
            set { _period_id = value; }
        }
        /// <summary>
        /// Gets the team name.
        /// Represents the field Equipo.
        /// </summary>
        /// <value>The team name</value>
        [DatabaseField("Equipo")]
        public string TeamName
        {
            get { return _teamName; }
            set { _teamName = value; }
        }
        /// <summary>
        /// Gets the team code.
        /// Represents the field CodLV.
        /// </summary>
        /// <value>The team code</value>
        [DatabaseField("CodLV")]
        public int TeamCode
        {
            get { return _teamCode; }
            set { _teamCode = value; }
        }
        /// <summary>
        /// Gets the player's shirt number that enters the match in the substitution.
        /// Represents the field NumJugEntra.
        /// </summary>
        /// <value>Player's shirt number that enters the match</value>
        [DatabaseField("NumJugEntra")]
        public int PlayerOnShirtNumber
        {
            get { return _playerOnShirtNumber; }
            set { _playerOnShirtNumber = value; }
        }
        /// <summary>
        /// Gets the player's shirt number that goes out in the substitution.
        /// Represents the field NumJugSale.
        /// </summary>
        /// <value>Player's shirt number that goes out</value>
        [DatabaseField("NumJugSale")]
        public int PlayerOffShirtNumber
        {
            get { return _playerOffShirtNumber; }
            set { _playerOffShirtNumber = value; }
        }
        #endregion references
    }
    /// <summary>
    /// Class for a Collection of Substitution
    /// </summary>
    [DatabaseTable("Cambios", typeof(Substitution))]
    public class Substitutions : System.Collections.Generic.List<Substitution>
    {
        #region members
        /// <summary>
        /// Pending on and off events per team, keyed by event id, so an on event can find its
        /// partner through the related event id in qualifier 55.
        /// </summary>
        private Dictionary<int, ElvaNor> _homeTeamSubsEvents;
        private Dictionary<int, ElvaNor> _awayTeamSubsEvents;
        private log4net.ILog _logger;
        #endregion
        #region constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public Substitutions()
        {
            _logger = log4net.LogManager.GetLogger(this.GetType().Name);
            _homeTeamSubsEvents = new Dictionary<int, ElvaNor>();
            _awayTeamSubsEvents = new Dictionary<int, ElvaNor>();
        }
        #endregion constructors
        #region interface
        /// <summary>
        /// Checks if there can be mad aSubstution from the information sent in the
        /// ElvaNor parameters.
        /// </summary>
        /// <param name="subsEvent"></param>
        public void ProcessSubstitutionEvent(ElvaNor subsEvent)
        {
            Dictionary<int, ElvaNor> subsInCorrespondingTeam = null;
            if (subsEvent.TeamCode == 1) // team L
            {
                subsInCorrespondingTeam = _homeTeamSubsEvents;
            }
            else
            {
                subsInCorrespondingTeam = _awayTeamSubsEvents;
            }

            // Dictionary.Add throws if the same event id arrives twice for a team.
            subsInCorrespondingTeam.Add(subsEvent.EventId, subsEvent);

            // A pair needs at least two events, so a single pending one is not examined.
            if (subsInCorrespondingTeam.Count > 1)
            {
                this.ProcessSubstitutions(subsInCorrespondingTeam);
            }
        }
        /// <summary>
        /// Checks the collections to know if there is a subs waiting for his pair
        /// </summary>
        /// <returns></returns>
        public bool HasPendingSubstitutionEvent()
        {
            // True while any on or off event is still waiting for its partner.
            bool hasPendings = false;
            hasPendings |= (_homeTeamSubsEvents.Count > 0);
            hasPendings |= (_awayTeamSubsEvents.Count > 0);

            return hasPendings;
        }
        #endregion interface

        #region events

        /// <summary>
        /// Handler for the NewGoalkeeper event
        /// </summary>
        public delegate void NewGoalkeeperEventHandler(object sender, NewGoalkeeperEventArgs e);

        /// <summary>
        /// Raised when a substitute replaces the goalkeeper
        /// </summary>
        public event NewGoalkeeperEventHandler NewGoalkeeper;

        /// <summary>
        /// Arguments of the NewGoalkeeper event
        /// </summary>
        public class NewGoalkeeperEventArgs : EventArgs
        {
            private readonly Player _goalkeeper; 
            private readonly MatchTime _matchTime; 
            private readonly int _teamCode = -1;


            /// <summary>
            /// Constructor
            /// </summary>
            /// <param name="goalkeeper"></param>
            /// <param name="teamCode"></param>
            /// <param name="matchTime"></param>
            public NewGoalkeeperEventArgs(Player goalkeeper, int teamCode, MatchTime matchTime)
            {
                _goalkeeper = goalkeeper;
                _teamCode = teamCode;
                _matchTime = matchTime;
            }

            /// <summary>
            /// Goalkeeper
            /// </summary>
            public Player Goalkeeper
            {
                get { return _goalkeeper; }
            }

            /// <summary>
            /// Team code of the goalkeeper
            /// </summary>
            public int TeamCode
            {
                get { return _teamCode; }
            }

            /// <summary>
            /// Match time of the substitution
            /// </summary>
            public MatchTime Time
            {
                get { return _matchTime; }
            }

        }

        #endregion events

        #region private methods
        /// <summary>
        /// Check if it is possible to create a Substitution from the information in the collection
        /// of ElvaNors.
        /// </summary>
        /// <param name="substitutionEventCollection"></param>
        private void ProcessSubstitutions(Dictionary<int, ElvaNor> substitutionEventCollection)
        {
            List<int> processedEventIds = new List<int>();
            // Only PlayerOn events drive matching; PlayerOff events stay until an on event points
            // at them.
            foreach (ElvaNor startOffEvent in substitutionEventCollection.Values)
            {
                if (startOffEvent.TypeId == ElvaNor.EEventType.PlayerOn)
                {
                    if (startOffEvent.HasQualifier(55))
                    {
                        int idPlayerComingOut = -1;
                        if (int.TryParse(startOffEvent.GetQualifierValue(55), out idPlayerComingOut))
                        {
                            // A partner that has not arrived yet is not an error; the on event
                            // waits for a later call.
                            if (substitutionEventCollection.Keys.Contains(idPlayerComingOut))
                            {
                                AddSubstitution(startOffEvent, substitutionEventCollection[idPlayerComingOut]);
                                processedEventIds.Add(startOffEvent.EventId);
                                processedEventIds.Add(idPlayerComingOut);
                            }
                        }
                        else
                        {
                            _logger.Error(String.Format("[SUBSTITUTION] PlayerOn Related event id qualifier not a number, it is impossible to process the substitution. Event id:{0}", startOffEvent.Id));
                        }
                    }                    
                    else
                    {
                        _logger.Error(String.Format("[SUBSTITUTION] PlayerOn is missing Related event id qualifier, it is impossible to process the substitution. Event id:{0}", startOffEvent.Id));
                    }
                }
            }

            // Removal happens after the loop because the dictionary cannot change while its values
            // are enumerated.
            foreach (int idEventProcessed in processedEventIds)
            {
                substitutionEventCollection.Remove(idEventProcessed);
            }

        }

        /// <summary>
        /// Adds a substitution built from the player on and player off events and notifies
        /// when the goalkeeper has been replaced.
        /// </summary>
        /// <param name="playerOn"></param>
        /// <param name="playerOff"></param>
        private void AddSubstitution(ElvaNor playerOn, ElvaNor playerOff)
        {
            // Time, team and name come from the on event; the off event only supplies the outgoing
            // shirt number.
            Substitution substitution = new Substitution();
            substitution.Minute = playerOn.PeriodMinute;
            substitution.Second = playerOn.PeriodSecond;
            substitution.PeriodId = playerOn.PeriodId;
            substitution.TeamCode = playerOn.TeamCode;
            substitution.TeamName = playerOn.Player.GarbetoTeamName;
            substitution.PlayerOnShirtNumber = playerOn.Player.ShirtNumber;
            substitution.PlayerOffShirtNumber = playerOff.Player.ShirtNumber;

            //if it was the goalkeeper then we notify that a new goalkeeper has entered the match
            if (playerOff.Player.IsGoalkeeper == true)
            {
                playerOn.Player.IsGoalkeeper = true;
                this.OnNewGoalkeeper(new NewGoalkeeperEventArgs(playerOn.Player, playerOn.TeamCode, new MatchTime(playerOn.PeriodId, playerOn.PeriodMinute, playerOn.PeriodSecond)));
            }

            this.Add(substitution);
        }

        /// <summary>
        /// Raises the NewGoalkeeper event
        /// </summary>
        /// <param name="e"></param>
        private void OnNewGoalkeeper(NewGoalkeeperEventArgs e)
        {
            // The event is raised only when a handler is attached.
            if (NewGoalkeeper != null)
            {
                NewGoalkeeper(this, e);
            }
        }
        #endregion private methods
    }
}
