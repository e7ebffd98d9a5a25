/*
 * One feed event read from an XML event node. Required attributes go into fields, optional ones
 * keep their defaults, and each child node becomes a qualifier keyed by qualifier type id.
 * ParseXML then derives end and goal-mouth coordinates from the qualifier pairs 140/141 and
 * 102/103. The coordinate getters throw unless those pairs were present. A failure in the
 * attribute reads is logged and rethrown, while a single bad qualifier is logged and skipped.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails
{
    public class SoccerEvent : ISoccerEvent
    {
        #region Im
        protected ILog _logger;

        /// <summary>
        /// -1 remains where parsing throws before reaching a field, and in player id when that
        /// attribute is absent.
        /// </summary>
        private int _id = -1;
        private int _event_id = -1;
        private int _type_id = -1;
        private int _period_id = -1;
        private int _min = -1;
        private int _sec = -1;
        private int _player_id = -1;
        private int _team_id = -1;
        private bool _outcome = false;
        private float _x = 0;
        private float _y = 0;

        private DateTime _timestamp;
        private DateTime _lastmodified;
        private bool _isAssist = false;
        private bool _isKeypass = false;
        /// <summary>
        /// Keyed by qualifier type id, so only one qualifier per type id is kept, and iteration
        /// runs in ascending id order.
        /// </summary>
        private SortedDictionary<int, ISoccerQualifier> _qualifierList;

        private bool _hasEndCoordinates = false;
        private float _endX;
        private float _endY;

        private bool _hasGoalMouthCoordinates = false;
        private float _goalMouthY;
        private float _goalMouthZ;

        /// <summary>
        /// Fixed en-GB culture makes float parsing use '.' as the decimal separator whatever the
        /// machine culture is.
        /// </summary>
        private System.Globalization.CultureInfo _sourceCulture;

        private EDirectionOfPlay _direction;
        #endregion

        public SoccerEvent()
        {
            Initialize();
        }

        /// <summary>
        /// Chaining to this() runs Initialize first, so the dictionary, logger and culture exist
        /// before ParseXML uses them.
        /// </summary>
        public SoccerEvent(XmlNode eventXML)
            : this()
        {
            ParseXML(eventXML);
        }

        #region destructor
        ~SoccerEvent()
        {
        }
        #endregion

        private void Initialize()
        {
            _logger = LogManager.GetLogger(GetType().Name);
            _qualifierList = new SortedDictionary<int, ISoccerQualifier>();
            _sourceCulture = new System.Globalization.CultureInfo("en-GB");
        }

        /// <summary>
        /// GetNamedItem returns null for a missing required attribute, and reading Value then
        /// throws; ParseXML logs that and rethrows.
        /// </summary>
        private void ProcessXML(XmlNode eventXML)
        {
            _id = int.Parse(eventXML.Attributes.GetNamedItem("id").Value);
            _event_id = int.Parse(eventXML.Attributes.GetNamedItem("event_id").Value);
            _type_id = int.Parse(eventXML.Attributes.GetNamedItem("type_id").Value);
            _period_id = int.Parse(eventXML.Attributes.GetNamedItem("period_id").Value);
            _min = int.Parse(eventXML.Attributes.GetNamedItem("min").Value);
            _sec = int.Parse(eventXML.Attributes.GetNamedItem("sec").Value);
            _team_id = int.Parse(eventXML.Attributes.GetNamedItem("team_id").Value);
            // Only the exact text "1" gives true; "0", "true" or anything else gives false.
            _outcome = eventXML.Attributes.GetNamedItem("outcome").Value == "1" ? true : false;
            _x = float.Parse(eventXML.Attributes.GetNamedItem("x").Value, _sourceCulture);
            _y = float.Parse(eventXML.Attributes.GetNamedItem("y").Value, _sourceCulture);

            if (eventXML.Attributes.GetNamedItem("player_id") != null)
                _player_id = int.Parse(eventXML.Attributes.GetNamedItem("player_id").Value);

            if (eventXML.Attributes.GetNamedItem("keypass") != null)
                _isKeypass = eventXML.Attributes.GetNamedItem("keypass").Value == "1" ? true : false;

            if (eventXML.Attributes.GetNamedItem("assist") != null)
                _isAssist = eventXML.Attributes.GetNamedItem("assist").Value == "1" ? true : false;

            // Unlike x and y, these parse with no culture given, so the current thread culture
            // decides how the text is read.
            _timestamp = DateTime.Parse(eventXML.Attributes.GetNamedItem("timestamp").Value);
            _lastmodified = DateTime.Parse(eventXML.Attributes.GetNamedItem("last_modified").Value);

            // A child that fails is logged and skipped, so the event still loads. A failure is a
            // bad id attribute, or a qualifier type id already present, which makes Add throw.
            foreach (XmlNode node in eventXML)
            {
                try
                {
                    var qualifier = new SoccerQualifier(node);
                    _qualifierList.Add(qualifier.QualifierId, qualifier);
                }
                catch (Exception ex)
                {
                    _logger.Error("cannot add the qualifier, parsing error", ex);
                }
            }
        }

        /// <summary>
        /// Coordinates are derived after ProcessXML because they come from the qualifiers it
        /// collected.
        /// </summary>
        public virtual void ParseXML(XmlNode eventXML)
        {
            try
            {
                ProcessXML(eventXML);

                // Both 140 and 141 must exist. A qualifier without a value attribute holds an
                // empty string and falls back to 50 here. For example, EndX "73.4" with an empty
                // EndY gives (73.4, 50).
                if (_qualifierList.ContainsKey((int)QualifierIds.EndX) && _qualifierList.ContainsKey((int)QualifierIds.EndY))
                {
                    _hasEndCoordinates = true;
                    if (_qualifierList[(int)QualifierIds.EndX].Value != "")
                    {
                        _endX = float.Parse(_qualifierList[(int)QualifierIds.EndX].Value, _sourceCulture);
                    }
                    else
                    {
                        _logger.Warn("[MISSING VALUE] EndX has no value. Default to 50");
                        _endX = 50;
                    }
                    if (_qualifierList[(int)QualifierIds.EndY].Value != "")
                    {
                        _endY = float.Parse(_qualifierList[(int)QualifierIds.EndY].Value, _sourceCulture);
                    }
                    else
                    {
                        _logger.Warn("[MISSING VALUE] EndY has no value. Default to 50");
                        _endY = 50;
                    }
                }

                // Both must parse as numbers: an empty value makes float.Parse throw
                // FormatException, which the catch logs and rethrows, failing the whole event.
                if (_qualifierList.ContainsKey((int)QualifierIds.GoalMouthY) && _qualifierList.ContainsKey((int)QualifierIds.GoalMouthZ))
                {
                    _hasGoalMouthCoordinates = true;
                    _goalMouthY = float.Parse(_qualifierList[(int)QualifierIds.GoalMouthY].Value, _sourceCulture);
                    _goalMouthZ = float.Parse(_qualifierList[(int)QualifierIds.GoalMouthZ].Value, _sourceCulture);
                }

            }
            catch (Exception ex)
            {
                _logger.Error("Error parsing Event node", ex);
                // throw; keeps the original stack; EventDetails.Parse does not catch it, so one
                // bad event stops the whole load.
                throw;
            }

        }

        #region Overrides / Methods
        /// <summary>
        /// Qualifiers come out in ascending qualifier type id, each through its own ToString.
        /// </summary>
        public override string ToString()
        {
            string str = string.Empty;

            str = string.Format("Event id:{0}\nevent_id: {1}, type_id:{2}, team_id:{3} ",
                _id, _event_id, _type_id, _team_id);


            if (_qualifierList.Count > 0)
            {
                str += "\nQualifiers:";

                foreach (var qualifier in _qualifierList.Values)
                {
                    str += "\n " + qualifier;
                }
            }
            else
            {
                str += "No qualifiers";
            }

            return str;
        }

        #endregion
        #region EEventTypes
        /// <summary>
        /// Feed event type ids.
        /// </summary>
        public enum EEventTypes
        {
            /// <summary>
            /// These are the feed's type_id numbers, listed out of numeric order. Deleted (43), End
            /// (30), Start (32) and TeamSetup (34) steer EventDetails.Parse.
            /// </summary>
            OffsidePass = 2,
            FreeKick = 4,
            TakeOn = 3,
            Tackle = 7,
            Save = 10,
            Miss = 13,
            Post = 14,
            AttemptSaved = 15,
            Goal = 16,
            Card = 17,
            PlayerOff = 18,
            PlayerOn = 19,
            PlayerBecomesGoalkeeper = 22,
            StartDelay = 27,
            End = 30,
            Start = 32,
            TeamSetup = 34,
            GoodSkill = 42,
            Challenge = 45,
            Dispossessed = 50,
            ShotFaced = 58,
            /// <summary>
            /// Events with this type are dropped by EventDetails before any period handling.
            /// </summary>
            Deleted = 43
        }

        /// <summary>
        /// The feed event type ids as the Garbeto layer names them (same numbers as EEventTypes).
        /// </summary>
        public enum ETypeId
        {
            Offside = 2,
            TakeOn = 3,
            FreeKick = 4,
            Tackle = 7,
            Save = 10,
            BallTouchedPost = 14,
            SavedShot = 15,
            EndCaution = 17,
            SubstitutionOff = 18,
            SubstitutionOn = 19,
            PlayerBecomesGoalkeeper = 22,
            SpecialEvent = 27,
            Challenge = 45,
            DispossessedTheOtherPlayer = 50
        }

        /// <summary>
        /// Event type ids as int constants, compared directly with TypeId.
        /// </summary>
        public static class EEventType
        {
            public const int Save = 10;
            public const int MissOffTarget = 13;
            /// <summary>
            /// 14 is the same id EEventTypes names Post.
            /// </summary>
            public const int MissOnTarget = 14;
            public const int MissSaved = 15;
            public const int Goal = 16;
            public const int PlayerOn = 19;
        }
        #endregion
        #region Public Interfaces
        public bool HasQualifier(int qualifiertype_id)
        {
            return this.Qualifiers.ContainsKey(qualifiertype_id);
        }

        public bool HasQualifier(uint qualifiertype_id)
        {
            return HasQualifier((int)qualifiertype_id);
        }

        /// <summary>
        /// Absent and valueless qualifiers both give an empty string here; HasQualifier tells them
        /// apart.
        /// </summary>
        public string GetQualifierValue(int qualifiertype_id)
        {
            string qvalue = string.Empty;
            if (HasQualifier(qualifiertype_id))
            {
                qvalue = this.Qualifiers[qualifiertype_id].Value;
            }
            return qvalue;
        }
        #endregion

        #region Properties
        public int Id
        {
            get { return _id; }
        }

        public int EventId
        {
            get { return _event_id; }
        }

        public int TypeId
        {
            get { return _type_id; }
        }

        public int PeriodId
        {
            get { return _period_id; }
        }

        public int PeriodMinute
        {
            get { return _min; }
        }

        public int PeriodSecond
        {
            get { return _sec; }
        }

        public int PlayerId
        {
            get { return _player_id; }
        }

        public int TeamId
        {
            get { return _team_id; }
        }

        public bool Outcome
        {
            get { return _outcome; }
        }

        public float X
        {
            get { return _x; }
        }

        public float Y
        {
            get { return _y; }
        }

        public DateTime Timestamp
        {
            get { return _timestamp; }
        }

        public DateTime LastModified
        {
            get { return _lastmodified; }
        }

        public bool IsKeypass
        {
            get { return _isKeypass; }
        }

        public bool IsAssist
        {
            get { return _isAssist; }
        }

        /// <summary>
        /// Returns the live dictionary, so changes made through it affect HasQualifier and
        /// GetQualifierValue.
        /// </summary>
        public SortedDictionary<int, ISoccerQualifier> Qualifiers
        {
            get { return _qualifierList; }
        }

        public bool HasEndCoordinates
        {
            get { return _hasEndCoordinates; }
        }

        /// <summary>
        /// Throws InvalidOperationException unless ParseXML found both end qualifiers; check
        /// HasEndCoordinates first.
        /// </summary>
        public float EndX
        {
            get
            {
                if (_hasEndCoordinates)
                    return _endX;
                else
                    throw new InvalidOperationException("End coordinate does not exist");
            }
        }

        public float EndY
        {
            get
            {
                if (_hasEndCoordinates)
                    return _endY;
                else
                    throw new InvalidOperationException("End coordinate does not exist");
            }
        }

        public bool HasGoalMouthCoordinates
        {
            get { return _hasGoalMouthCoordinates; }
        }

        /// <summary>
        /// Same rule for the goal-mouth pair, gated by HasGoalMouthCoordinates.
        /// </summary>
        public float GoalMouthY
        {
            get
            {
                if (_hasGoalMouthCoordinates)
                    return _goalMouthY;
                else
                    throw new InvalidOperationException("Goal mouth coordinate does not exist");
            }
        }

        public float GoalMouthZ
        {
            get
            {
                if (_hasGoalMouthCoordinates)
                    return _goalMouthZ;
                else
                    throw new InvalidOperationException("Goal mouth coordinate does not exist");
            }
        }

        /// <summary>
        /// EventDetails writes this once from GetDirection and again for home Start events.
        /// </summary>
        public EDirectionOfPlay Direction
        {
            get { return _direction; }
            set { _direction = value; }
        }
        #endregion
    }
}
