/*
 * Turns qualifier-tagged delay events into SpecialEvent rows for the EventoEspecial table mapping.
 * AddSpecialEvent skips events with no qualifiers and passes the rest to ProcessSpecialEvent,
 * which picks a mapper by qualifier and team. Qualifier 41 leads to ProcessPlayerInjury, while
 * qualifiers 200 and 201 are mapped only for team code 1, by ProcessRefereeStop and
 * ProcessRefereeDelay. Each mapper sets the event type and reason codes, and ProcessSpecialEvent
 * then stamps the period, minute and second from the source event. Events with no mapping give
 * null and are not added.
 */
using System.Collections.Generic;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    /// <summary>
    /// Special event, refers to a row in EventoEspecial
    /// </summary>    
    public class SpecialEvent
    {
        #region members
        /// <summary>
        /// Every field starts at -1 or empty, so values a mapper does not set, such as the shirt
        /// number for referee events, stay at these defaults.
        /// </summary>
        int _minute = -1;
        int _second = -1;
        int _period_id = -1;
        int _eventType = -1;
        string _teamName = string.Empty;
        int _playerShirtNumber = -1;
        int _reason = -1;
        #endregion members

        #region constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public SpecialEvent()
        {
        }
        #endregion constructors

        #region references
        /// <summary>
        /// Gets or sets the minute MinutoPartido.
        /// </summary>
        /// <value>The minute.</value>
        [DatabaseField("MinutoPartido")]
        public int Minute
        {
            get { return _minute; }
            set { _minute = value; }
        }

        /// <summary>
        /// Gets or sets the second SegundoPartido.
        /// </summary>
        /// <value>The second.</value>
        [DatabaseField("SegundoPartido")]
        public int Second
        {
            get { return _second; }
            set { _second = value; }
        }

        /// <summary>
        /// Gets or sets the period id IDParte.
        /// </summary>
        /// <value>The period id.</value>
        [DatabaseField("IDParte")]
        public int PeriodId
        {
            get { return _period_id; }
            set { _period_id = value; }
        }

        /// <summary>
        /// Gets or sets the type of the event TipoEvento.
        /// </summary>
        /// <value>The type of the event.</value>
        [DatabaseField("TipoEvento")]
        public int EventType
        {
            get { return _eventType; }
            set { _eventType = value; }
        }

        /// <summary>
        /// Gets or sets the name of the team Equipo.
        /// </summary>
        /// <value>The name of the team.</value>
        [DatabaseField("Equipo")]
        public string TeamName
        {
            get { return _teamName; }
            set { _teamName = value; }
        }

        /// <summary>
        /// Gets or sets the injuried player shirt number NumJug.
        /// </summary>
        /// <value>The injuried player shirt number.</value>
        [DatabaseField("NumJug")]
        public int InjuriedPlayerShirtNumber
        {
            get { return _playerShirtNumber; }
            set { _playerShirtNumber = value; }
        }

        /// <summary>
        /// Gets or sets the reason.  C1.
        /// </summary>
        /// <value>The reason.</value>
        [DatabaseField("C1")]
        public int Reason
        {
            get { return _reason; }
            set { _reason = value; }
        }
        #endregion references
    }


    /// <summary>
    /// Collection of special events
    /// </summary>
    [DatabaseTable("EventoEspecial", typeof(SpecialEvent))]
    public class SpecialEvents : System.Collections.Generic.List<SpecialEvent>
    {
        #region members
        private ILog _logger;
        #endregion members

        #region constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public SpecialEvents()
        {
            _logger = LogManager.GetLogger(this.GetType().Name);
        }
        #endregion constructors

        #region interface
        /// <summary>
        /// Adds a special event built from the given event, if it can be mapped
        /// </summary>
        /// <param name="startDelayEvent"></param>
        public void AddSpecialEvent(ElvaNor startDelayEvent)
        {
            // An event without qualifiers cannot match any mapping, so it is skipped before any
            // processing.
            if (startDelayEvent.Qualifiers.Count > 0)
            {
                SpecialEvent newSpecialEvent = ProcessSpecialEvent(startDelayEvent);
                // Null means no mapping applied, for example a team code other than 1 without
                // qualifier 41.
                if (newSpecialEvent != null)
                {
                    this.Add(newSpecialEvent);
                }
            }
        }
        #endregion interface

        #region private methods
        private SpecialEvent ProcessSpecialEvent(ElvaNor startDelayEvent)
        {
            SpecialEvent specialEvent = null;
            // Qualifier 41 takes precedence over 200 and 201 and is handled for either team.
            if (startDelayEvent.HasQualifier(41))
            {
                specialEvent = this.ProcessPlayerInjury(startDelayEvent);
            }
            else if (startDelayEvent.TeamCode == 1) // team L
            {
                if (startDelayEvent.HasQualifier(200))
                {
                    specialEvent = this.ProcessRefereeStop(startDelayEvent);
                }

                // This check runs after the stop check, so an event carrying both 200 and 201 ends
                // up with the delay mapping.
                if (startDelayEvent.HasQualifier(201))
                {
                    specialEvent = this.ProcessRefereeDelay(startDelayEvent);
                }
            }

            // Timestamps are copied only onto a built event, and they come from the
            // period-relative minute and second of the source.
            if (specialEvent != null)
            {
                specialEvent.Minute = startDelayEvent.PeriodMinute;
                specialEvent.Second = startDelayEvent.PeriodSecond;
                specialEvent.PeriodId = startDelayEvent.PeriodId;
            }
            
            return specialEvent;
        }

        /// <summary>
        /// Always produces EventType 1; the reason comes from qualifier 202, 203 or 204, which map
        /// to 1, 5 or 9.
        /// </summary>
        private SpecialEvent ProcessRefereeStop(ElvaNor startDelayEvent)
        {
            SpecialEvent specialEvent = new SpecialEvent();

            specialEvent.EventType = 1;
            specialEvent.Reason = -1;

            bool foundStopType = false;
            IEnumerator<int> enuQualifiers = startDelayEvent.Qualifiers.Keys.GetEnumerator();
            enuQualifiers.Reset();
            while (enuQualifiers.MoveNext())
            {
                int val = enuQualifiers.Current;
                // Every key is visited, so if several of 202, 203 and 204 are present, the one
                // enumerated last sets the reason.
                switch (val)
                {
                    case 202:
                        specialEvent.Reason = 1;
                        foundStopType = true;
                        break;
                    case 203:
                        specialEvent.Reason = 5;
                        foundStopType = true;
                        break;
                    case 204:
                        specialEvent.Reason = 9;
                        foundStopType = true;
                        break;
                }
            }

            // Without any of the three qualifiers the reason falls back to 0 and a warning is
            // logged, so the row is still added.
            if (!foundStopType)
            {
                _logger.Warn("Referee stop reason mapping not found");
                specialEvent.Reason = 0;
            }

            return specialEvent;
        }

        /// <summary>
        /// Maps the qualifier to an event type and a reason: 203 gives 2 and 5, 205 gives 2 and 6,
        /// 206 gives 7, 207 gives 21 and 208 gives 5, the last three with reason 0.
        /// </summary>
        private SpecialEvent ProcessRefereeDelay(ElvaNor startDelayEvent)
        {
            SpecialEvent specialEvent = new SpecialEvent();
            // The value -1 marks that no qualifier matched, and it is tested after the loop.
            specialEvent.EventType = -1;
            specialEvent.Reason = -1;

            IEnumerator<int> enuQualifiers = startDelayEvent.Qualifiers.Keys.GetEnumerator();
            enuQualifiers.Reset();
            while (enuQualifiers.MoveNext())
            {
                int val = enuQualifiers.Current;
                // As in ProcessRefereeStop, when several of the listed qualifiers are present, the
                // one enumerated last decides both values.
                switch (val)
                {
                    case 203:
                        specialEvent.EventType = 2;
                        specialEvent.Reason = 5;
                        break;
                    case 205:
                        specialEvent.EventType = 2;
                        specialEvent.Reason = 6;
                        break;
                    case 206:
                        specialEvent.EventType = 7;
                        specialEvent.Reason = 0;
                        break;
                    case 207:
                        specialEvent.EventType = 21;
                        specialEvent.Reason = 0;
                        break;
                    case 208:
                        specialEvent.EventType = 5;
                        specialEvent.Reason = 0;
                        break;
                }
            }

            // The fallback keeps the row with EventType 2 and reason 0, the same type that the 203
            // and 205 mappings use.
            if (specialEvent.EventType == -1)
            {
                _logger.Warn("Referee delay reason mapping not found");
                specialEvent.EventType = 2;
                specialEvent.Reason = 0;
            }

            return specialEvent;
        }

        private SpecialEvent ProcessPlayerInjury(ElvaNor startDelayEvent)
        {
            SpecialEvent specialEvent = new SpecialEvent();
            specialEvent.EventType = 23; //optasystem injury type
            specialEvent.Reason = 0; //nothing as reason for an injury
            // Without a player the shirt number stays -1 and the team name stays empty, while the
            // type and reason are still set.
            if (startDelayEvent.Player != null)
            {
                specialEvent.InjuriedPlayerShirtNumber = startDelayEvent.Player.ShirtNumber;
                specialEvent.TeamName = startDelayEvent.Player.GarbetoTeamName;
            }
            return specialEvent;
        }
        #endregion private methods
    }
}
