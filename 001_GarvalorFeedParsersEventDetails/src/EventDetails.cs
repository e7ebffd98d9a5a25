/*
 * Loads one match's event XML into an ordered list of typed events and, while doing so, works out
 * per-period timing and the home team's direction of play. Refresh runs Parse. Parse builds each
 * event through ProcessEventNode, drops Deleted events and appends the rest. It passes Start, End
 * and other events to handlers that update dictionaries keyed by period id. Directions are looked
 * up as each node is read, so events before their period's home Start event see the None seeded by
 * the constructor.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Linq;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails
{
    /// <summary>
    /// T needs a parameterless constructor because ProcessEventNode creates each event with new T()
    /// and then fills it from XML.
    /// </summary>
    public class EventDetails<T> where T : ISoccerEvent, new()
    {
        #region Im
        protected ILog _logger;
        private string _filename;

        private LinkedList<T> _soccerEvents;

        //< keeps track of termed periods
        private List<int> _endedPeriods = new List<int>();

        //< periodid = home team direction of play
        private Dictionary<int, EDirectionOfPlay> _homeTeamDirectionOfPlay = new Dictionary<int, EDirectionOfPlay>(5);

        //< periodid = period end in seconds
        private Dictionary<int, int> _periodsEndsInSeconds = new Dictionary<int, int>(5);

        //< periodid = period start in seconds
        private Dictionary<int, int> _periodsStartInSeconds = new Dictionary<int, int>(5);

        /// <summary>
        /// Stays -1 until Parse reads home_team_id; ProcessStartEvent and the TeamSetup split
        /// compare against it.
        /// </summary>
        private int _homeTeamId = -1;
        private int _awayTeamId = -1;

        private T _homeTeamSetupEvent = default(T);
        /// <summary>
        /// Takes every TeamSetup event whose team id differs from the home id, so the last such
        /// event wins.
        /// </summary>
        private T _awayTeamSetupEvent = default(T); 
        #endregion

        #region Constructor/Destruct
        public EventDetails(string filename)
        {
            _logger = LogManager.GetLogger(GetType().Name);
            _filename = filename;
            _soccerEvents = new LinkedList<T>();
            _logger.Debug(string.Format("Created parser for: {0}", filename));

            // Seeding periods 1 to 5 makes GetPeriodDuration return 0 and GetDirection return None
            // for them before any parse.
            for (int i = 1; i <= 5; i++)
            {
                _homeTeamDirectionOfPlay.Add(i, EDirectionOfPlay.None);
                _periodsEndsInSeconds.Add(i, 0);
                _periodsStartInSeconds.Add(i, 0);
            }
        }
        ~EventDetails()
        {
            _soccerEvents = null;
        }
        #endregion
        #region Event Command
        public virtual bool Refresh()
        {
            return Parse();
        }
        #endregion
        #region Getters
        /// <summary>
        /// End minus start in seconds: a period starting at 45:00 (2700) whose latest time is 92:10
        /// (5530) gives 2830. Ids outside 1 to 5 throw KeyNotFoundException, because the end
        /// dictionary is written only for 1 to 5.
        /// </summary>
        public int GetPeriodDuration(int periodId)
        {
            return _periodsEndsInSeconds[periodId] - _periodsStartInSeconds[periodId];
        }
        #endregion

        #region Processing
        private bool Parse()
        {
            XmlDocument doc = new XmlDocument();
            // A null resolver keeps the loader from fetching external DTDs or entities that the
            // file references.
            doc.XmlResolver = null;
            doc.Load(this.FileName);

            XmlNodeList elemList = doc.GetElementsByTagName("Game");

            // With no Game element, gameNode is null and the attribute reads below throw.
            if (elemList.Count > 1)
            {
                throw new ApplicationException("Parser cannot be used in multigame manner.");
            }

            XmlNode gameNode = elemList[0];

            _homeTeamId = int.Parse(gameNode.Attributes.GetNamedItem("home_team_id").Value);
            _awayTeamId = int.Parse(gameNode.Attributes.GetNamedItem("away_team_id").Value);

            foreach (XmlNode eventNode in gameNode)
            {
                var soccerevent = ProcessEventNode(eventNode);
                // Deleted event indicates that event is deleted
                if (soccerevent.TypeId != (int)SoccerEvent.EEventTypes.Deleted)
                {
                    _soccerEvents.AddLast(soccerevent);

                    // A home Start event also goes through ProcessEventTime below, which sets that
                    // period's end equal to its start until later events move it.
                    if (soccerevent.TypeId == (int)SoccerEvent.EEventTypes.Start) //< START EVENT
                    {
                        ProcessStartEvent(soccerevent);
                    }

                    if (soccerevent.TypeId == (int)SoccerEvent.EEventTypes.End) //< END EVENT
                    {
                        ProcessEndEvent(soccerevent);
                    }
                    else if (soccerevent.TypeId != (int)SoccerEvent.EEventTypes.Deleted) //< not a delete event
                    {
                        // Each non-End event moves its period's end to its own clock time, so
                        // until an End event arrives the end is the latest event seen.
                        ProcessEventTime(soccerevent);
                    }

                    if (soccerevent.TypeId == (int)SoccerEvent.EEventTypes.TeamSetup) //< TEAM SETUP EVENT
                    {
                        if (soccerevent.TeamId == this.HomeTeamId)
                        {
                            _homeTeamSetupEvent = soccerevent;
                        }
                        else
                        {
                            _awayTeamSetupEvent = soccerevent;
                        }
                    }
                }

            }
            return true;
        }

        /// <summary>
        /// Only the home team's Start event is stored; the away side is derived in GetDirection.
        /// Any qualifier text other than exactly "Left to Right", or no qualifier, gives
        /// RightToLeft.
        /// </summary>
        private void ProcessStartEvent(T eventStart)
        {
            if (eventStart.TeamId == this.HomeTeamId)
            {
                EDirectionOfPlay directionOfPlay = EDirectionOfPlay.RightToLeft;

                if (eventStart.HasQualifier((int)QualifierIds.DirectionOfPlay))
                {
                    string directionStr = eventStart.GetQualifierValue((int)QualifierIds.DirectionOfPlay);
                    if (directionStr == "Left to Right")
                        directionOfPlay = EDirectionOfPlay.LeftToRight;
                }

                _homeTeamDirectionOfPlay[eventStart.PeriodId] = directionOfPlay;
                _periodsStartInSeconds[eventStart.PeriodId] =
                    (eventStart.PeriodMinute * 60) + eventStart.PeriodSecond;
                // ProcessEventNode gave this event a direction before the period was recorded, so
                // it is overwritten here.
                eventStart.Direction = directionOfPlay;
            }
        }

        private void ProcessEndEvent(T eventEnd)
        {
            if (eventEnd.PeriodId >= 1 && eventEnd.PeriodId <= 5)
            {
                int periodDuration = ((eventEnd.PeriodMinute * 60) + eventEnd.PeriodSecond);
                _periodsEndsInSeconds[eventEnd.PeriodId] = periodDuration;
                // After this, ProcessEventTime no longer extends the period; only another End
                // event for it can change the end.
                _endedPeriods.Add(eventEnd.PeriodId);
            }
        }

        private void ProcessEventTime(T eventTime)
        {
            if (eventTime.PeriodId >= 1 && eventTime.PeriodId <= 5)
            {
                if (!_endedPeriods.Contains(eventTime.PeriodId))
                {
                    int currentTimeInPeriodInSeconds = ((eventTime.PeriodMinute * 60) + eventTime.PeriodSecond);
                    _periodsEndsInSeconds[eventTime.PeriodId] = currentTimeInPeriodInSeconds;
                }
            }
        }

        /// <summary>
        /// Example: stored LeftToRight gives RightToLeft for the away id. Stored None gives
        /// LeftToRight for the away id, since only LeftToRight flips to RightToLeft. Team ids
        /// matching neither team get the home value.
        /// </summary>
        private EDirectionOfPlay GetDirection(int periodId, int teamId)
        {
            EDirectionOfPlay direction = EDirectionOfPlay.None;

            if (_homeTeamDirectionOfPlay.Keys.Contains(periodId))
            {
                direction = _homeTeamDirectionOfPlay[periodId];

                if (teamId == _awayTeamId)
                {
                    if (direction == EDirectionOfPlay.LeftToRight)
                    {
                        direction = EDirectionOfPlay.RightToLeft;
                    }
                    else
                    {
                        direction = EDirectionOfPlay.LeftToRight;
                    }
                }
            }
            return direction;
        }

        /// <summary>
        /// An override must return an event with PeriodId, TeamId and TypeId set, since Parse reads
        /// them.
        /// </summary>
        protected virtual T ProcessEventNode(XmlNode eventNode)
        {
            T ev = new T();

            ev.ParseXML(eventNode);
            ev.Direction = GetDirection(ev.PeriodId, ev.TeamId);

            return ev;
        }
        #endregion

        #region Properties
        public String FileName
        {
            get { return _filename; }
        }

        public LinkedList<T> SoccerEvents
        {
            get { return _soccerEvents; }
        }

        public int HomeTeamId
        {
            get { return _homeTeamId; }
        }

        public int AwayTeamId
        {
            get { return _awayTeamId; }
        }

        public T HomeTeamSetupEvent
        {
            get { return _homeTeamSetupEvent; }
        }

        public T AwayTeamSetupEvent
        {
            get { return _awayTeamSetupEvent; }
        }
        #endregion
    }
}
