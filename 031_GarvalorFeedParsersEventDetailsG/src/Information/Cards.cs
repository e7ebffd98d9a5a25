/*
 * Builds card rows for the Tarjeta table from card events and keeps them in a list that the
 * database writer can store. Cards carries DatabaseTableAttribute with Card as its row type, so
 * writing it emits one insert per Card, with int properties unquoted and string properties quoted.
 * The constructor builds the qualifier-to-reason map that AddCard relies on. The team names must
 * be set through the write-only properties before the overload that takes a foul action runs, or
 * the provoking team stays empty. A second-yellow event adds two rows: the yellow card and a red
 * clone with reason SecondYellow.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using log4net;
using GarbetoActionStatus = Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.GarbetoAction.EActionResult;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    /// <summary>
    /// One Tarjeta row. The enums are stored as their int values in int properties, which is what
    /// the writer sends.
    /// </summary>
    public class Card : ICloneable
    {
        public enum ECardType { Yellow = 1, Red = 2}
        public enum ECardReason { ProfessionalFoul = 1, Fight = 2, DangerousPlay = 3, Hand = 4, InterruptGoal = 5, AntisportiveBehaviour = 6, TimeWasting=7, ProtestingDissent=8, SecondYellow=9, Other=10}
        public enum ECardEntityType { Player = 1, Coach = 2, Other= 3}

        [DatabaseField("MinutoPartido")]
        public int Minute
        {
            get { return _minute; }
            set { _minute = value; }
        }

        [DatabaseField("SegundoPartido")]
        public int Second
        {
            get { return _second; }
            set { _second = value; }
        }

        [DatabaseField("IDParte")]
        public int PeriodId
        {
            get { return _period_id; }
            set { _period_id = value; }
        }

        [DatabaseField("Equipo")]
        public string TeamName
        {
            get { return _teamName; }
            set { _teamName = value; }
        }

        [DatabaseField("CodLV")]
        public int TeamCode
        {
            get { return _teamCode; }
            set { _teamCode = value; }
        }

        /// <summary>
        /// Holds an ECardEntityType value; AddCard always sets it to Player.
        /// </summary>
        [DatabaseField("CodReceptorTarjeta")]
        public int EntityType
        {
            get { return _entityType; }
            set { _entityType = value; }
        }

        [DatabaseField("NumJug")]
        public int ShirtNumber
        {
            get { return _shirtNumber; }
            set { _shirtNumber = value; }
        }

        /// <summary>
        /// Holds an ECardType value as an int; the default is Yellow.
        /// </summary>
        [DatabaseField("CodColor")]
        public int CardType
        {
            get { return _cardType; }
            set { _cardType = value; }
        }

        /// <summary>
        /// Holds an ECardReason value as an int; the default is Other.
        /// </summary>
        [DatabaseField("CodCausa")]
        public int Reason
        {
            get { return _reason; }
            set { _reason = value; }
        }

        /// <summary>
        /// Filled only by the AddCard overload that takes a foul action, and only when the card's
        /// player took part in that foul; otherwise it stays -1 and the team stays empty.
        /// </summary>
        [DatabaseField("NumJugProvocador")]
        public int ProvokingShirtNumber
        {
            get { return _provokingPlayerShirtNumber; }
            set { _provokingPlayerShirtNumber = value; }
        }

        [DatabaseField("EquipoProvocador")]
        public string ProvokingTeam
        {
            get { return _provokingTeam; }
            set { _provokingTeam = value; }
        }

        /// <summary>
        /// -1 and empty strings mark unset values and are written as they are.
        /// </summary>
        private int _minute=-1;
        private int _second = -1;
        private int _period_id = -1;
        private string _teamName = string.Empty;
        private int _teamCode = -1;
        private int _entityType = -1;
        private int _shirtNumber = -1;
        private int _cardType = (int)ECardType.Yellow;
        private int _reason = (int)ECardReason.Other;
        private int _provokingPlayerShirtNumber = -1;
        private string _provokingTeam = string.Empty;

        #region ICloneable Members

        /// <summary>
        /// MemberwiseClone gives an independent copy here because every field is an int or a
        /// string.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }

        #endregion
    }

    
    [DatabaseTable("Tarjeta", typeof(Card))]
    public class Cards : List<Card>
    {
        /// <summary>
        /// Qualifier ids looked for on the card event; 32 is tested before 33, so an event carrying
        /// both is handled as a second yellow.
        /// </summary>
        private const uint SecondYellowCardQualifierId = 32;
        private const uint RedCardQualifierId = 33;

        public Cards()
        {
            _logger = LogManager.GetLogger(this.GetType().Name);
            
            InitializeReasonMapping();
        }

        /// <summary>
        /// The card is yellow unless qualifier 33 is present without 32. With qualifier 32 it adds
        /// the yellow card and then a red clone with reason SecondYellow; an event at minute 40 for
        /// shirt 7 adds two rows with the same minute, team and shirt, CodColor 1 then 2. The first
        /// card is returned, so later changes to it do not reach the clone.
        /// </summary>
        public Card AddCard(ElvaNor cardEvent)
        {
            Card card = new Card();
            bool extraSecondYellowCardRequired = false;

            card.CardType = (int)Card.ECardType.Yellow;
            if (cardEvent.HasQualifier(SecondYellowCardQualifierId))
            {
                card.CardType = (int)Card.ECardType.Yellow;
                extraSecondYellowCardRequired = true;
            
            }
            else if (cardEvent.HasQualifier(RedCardQualifierId))
                card.CardType = (int)Card.ECardType.Red;

            card.Reason = GetCardReason(cardEvent);
            card.Minute = cardEvent.PeriodMinute;
            card.Second = cardEvent.PeriodSecond;
            card.PeriodId = cardEvent.PeriodId;
            card.TeamName = cardEvent.Player.GarbetoTeamName;
            card.EntityType = (int)Card.ECardEntityType.Player;
            card.ShirtNumber = cardEvent.Player.ShirtNumber;
            card.TeamCode = cardEvent.TeamCode;
            Add (card);

            if (extraSecondYellowCardRequired)
            {
                // Cloned after every field is set, so the red row matches the yellow one except
                // for type and reason.
                Card card2 = (Card)card.Clone();
                card2.CardType = (int)Card.ECardType.Red;
                card2.Reason = (int)Card.ECardReason.SecondYellow;
                Add(card2);

            }

            return card;
        }

        /// <summary>
        /// Provoking fields are set only on the returned first card; a second-yellow red clone
        /// keeps -1 and an empty team.
        /// </summary>
        public void AddCard(ElvaNor cardEvent, GarbetoAction foulAction)
        {
            Card card = AddCard(cardEvent);
            
            if (IsPlayerCommittingFoul(card.ShirtNumber, card.TeamCode, foulAction))
            {
                // Same team means the card's player committed the foul, so the provoker is
                // CorporalCharacteristic on the opposing team; team code 1 maps to 2 and any other
                // code maps to 1. Otherwise the card's player is the CorporalCharacteristic of a
                // suffered foul, and the action's own player and team are the provoker. Example:
                // home shirt 5 is carded, and the action has team 1, player 5, FoulCommitted and
                // CorporalCharacteristic 9; the provoker is shirt 9 of the away team.
                if(foulAction.TeamCode == card.TeamCode)
                {
                    card.ProvokingShirtNumber = foulAction.CorporalCharacteristic;
                    card.ProvokingTeam = GetTeamName(foulAction.TeamCode == 1 ? 2 : 1);
                }
                else 
                {
                    card.ProvokingShirtNumber = foulAction.PlayerShirtNumber;
                    card.ProvokingTeam = GetTeamName(foulAction.TeamCode);
                }
            }
        }

        /// <summary>
        /// Returns empty for codes other than 1 and 2, and for 1 or 2 until the matching name
        /// setter has run.
        /// </summary>
        private string GetTeamName(int teamCode)
        {
            if(teamCode == 1)
            {
                return _homeTeamName;
            }
            else if(teamCode == 2)
            {
                return _awayTeamName;
            }
            return "";
        }

        /// <summary>
        /// True when the player is the foul's actor on the same team with FoulCommitted or
        /// PenaltyCommitted, or is CorporalCharacteristic on the other team with FoulSuffered or
        /// PenaltySuffered.
        /// </summary>
        private bool IsPlayerCommittingFoul(int shirtNumber, int teamCode, GarbetoAction foulAction)
        {
            bool someConditionIsTrue = false;
            someConditionIsTrue |= (shirtNumber == foulAction.PlayerShirtNumber &&
                teamCode == foulAction.TeamCode &&
                (foulAction.Result == (int)GarbetoActionStatus.FoulCommitted || foulAction.Result == (int)GarbetoActionStatus.PenaltyCommitted));
            
            // Falta o Penalti por parte de tirador
            someConditionIsTrue |= (shirtNumber == foulAction.CorporalCharacteristic &&
                teamCode != foulAction.TeamCode &&
                (foulAction.Result == (int)GarbetoActionStatus.FoulSuffered || foulAction.Result == (int)GarbetoActionStatus.PenaltySuffered));
            return someConditionIsTrue;
        }

        /// <summary>
        /// Takes the first qualifier, in the dictionary's order, whose id is in the mapping. Each
        /// qualifier is cast to SoccerQualifier, so any other ISoccerQualifier implementation
        /// throws InvalidCastException. -1 is only a not-found marker: with no match the error is
        /// logged with the event id and Other is returned.
        /// </summary>
        private int GetCardReason(ElvaNor cardEvent)
        {
            int cardReason = -1;
            SoccerQualifier soccerQualifier;

            foreach (ISoccerQualifier qualifier in cardEvent.Qualifiers.Values)
            {
                soccerQualifier = (SoccerQualifier)qualifier;
                if (_reasonMapping.Keys.Contains(soccerQualifier.QualifierId))
                {
                    cardReason = _reasonMapping[soccerQualifier.QualifierId];
                    break;
                }
            }

            if (cardReason == -1)
            {
                _logger.Error(string.Format("[CARD] No reason mapping found for Card, event id:{0}, defaulting to Other", cardEvent.Id));
                cardReason = (int)Card.ECardReason.Other;
            }

            return cardReason;
        }

        /// <summary>
        /// Several qualifiers share a reason, and none maps to InterruptGoal or SecondYellow;
        /// SecondYellow is set only by AddCard's clone. Each qualifier id may appear once, because
        /// a repeat makes Dictionary.Add throw.
        /// </summary>
        private void InitializeReasonMapping()
        {
            _reasonMapping = new Dictionary<int, int>();

            AddReasonMapping(ECardReasonQualifierIds.ForFoul, Card.ECardReason.ProfessionalFoul);
            AddReasonMapping(ECardReasonQualifierIds.FightViolentConduct, Card.ECardReason.Fight);
            AddReasonMapping(ECardReasonQualifierIds.DangerousPlay, Card.ECardReason.DangerousPlay);
            AddReasonMapping(ECardReasonQualifierIds.HandBalloFault,Card.ECardReason.Hand);
            AddReasonMapping(ECardReasonQualifierIds.HandBallBoneRelated,Card.ECardReason.Hand);
            AddReasonMapping(ECardReasonQualifierIds.ObsceneGestures,Card.ECardReason.AntisportiveBehaviour);
            AddReasonMapping(ECardReasonQualifierIds.FakesFall,Card.ECardReason.AntisportiveBehaviour);
            AddReasonMapping(ECardReasonQualifierIds.SimulatesFall,Card.ECardReason.AntisportiveBehaviour);
            AddReasonMapping(ECardReasonQualifierIds.SimulatesInjury,Card.ECardReason.AntisportiveBehaviour);
            AddReasonMapping(ECardReasonQualifierIds.SaysWhistlesToDisrupt,Card.ECardReason.AntisportiveBehaviour);
            AddReasonMapping(ECardReasonQualifierIds.ExcesiveCelebration,Card.ECardReason.AntisportiveBehaviour);
            AddReasonMapping(ECardReasonQualifierIds.UnsportingBehavior,Card.ECardReason.AntisportiveBehaviour);
            AddReasonMapping(ECardReasonQualifierIds.Obstruction,Card.ECardReason.TimeWasting);
            AddReasonMapping(ECardReasonQualifierIds.Protest,Card.ECardReason.ProtestingDissent);
            AddReasonMapping(ECardReasonQualifierIds.RemovesOpponentsTradeMark,Card.ECardReason.ProtestingDissent);
            AddReasonMapping(ECardReasonQualifierIds.Careless,Card.ECardReason.Other);
            AddReasonMapping(ECardReasonQualifierIds.InapropiateLanguage,Card.ECardReason.Other);
            AddReasonMapping(ECardReasonQualifierIds.UnsortsmanlikeConductC,Card.ECardReason.Other);

        }

        private void AddReasonMapping(ECardReasonQualifierIds elvitraQualifierId, Card.ECardReason garbetoReasonId)
        {
            _reasonMapping.Add((int)elvitraQualifierId, (int)garbetoReasonId);
        }

        /// <summary>
        /// Write-only; read solely by GetTeamName when filling ProvokingTeam.
        /// </summary>
        public string HomeTeamName
        {
            set { _homeTeamName = value; }
        }

        public string AwayTeamName
        {
            set { _awayTeamName = value; }
        }

        private string _homeTeamName=string.Empty;
        private string _awayTeamName=string.Empty;
        private ILog _logger;
        /// <summary>
        /// Maps a qualifier id to an ECardReason value, both as ints; filled in the constructor.
        /// </summary>
        private Dictionary<int, int> _reasonMapping;
    }    
}
