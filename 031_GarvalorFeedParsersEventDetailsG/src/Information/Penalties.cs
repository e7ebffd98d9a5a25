/*
 * Collects penalty events from both teams and turns each matched pair of a shot and a faced
 * penalty into a Penalty row in this list, which carries the LanzamientosPenalty table mapping.
 * ProcessPenaltyEvent files each accepted event into a pending list for its team. When the other
 * team has pending events, ProcessPenalties searches them for a partner of the opposite kind, and
 * AppendPenalty builds the row from the pair. Matched events leave both lists, and
 * HasPendingPenaltyEvent reports any events still waiting for a partner.
 */
using System;
using System.Collections.Generic;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    /// <summary>
    /// Penalty
    /// </summary>
    [DatabaseTable("LanzamientosPenalty", typeof(Penalty))]
    public class Penalties : System.Collections.Generic.List<Penalty>
    {
        #region members
        /// <summary>
        /// Events wait here per team until a partner of the opposite kind arrives from the other
        /// team; team code 1 goes to the home list and every other code goes to the away list.
        /// </summary>
        List<ElvaNor> _homeTeamEvents;
        List<ElvaNor> _awayTeamEvents;

        private ILog _logger;
        #endregion members


        #region constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public Penalties()
        {
            _logger = LogManager.GetLogger(this.GetType().Name);

            _homeTeamEvents = new List<ElvaNor>();
            _awayTeamEvents = new List<ElvaNor>();
        }
        #endregion constructors

        #region interface
        /// <summary>
        /// Stores a penalty event and pairs it with a matching event of the opposite team
        /// </summary>
        /// <param name="penaltyEvent"></param>
        public void ProcessPenaltyEvent(ElvaNor penaltyEvent)
        {            
            List<ElvaNor> sourceEventCollection = null;
            List<ElvaNor> oppositeTeamCollection = null;

            // Any team code other than 1, including 0, is treated as away, so the opposite list is
            // always the other one of the two.
            if (penaltyEvent.TeamCode == 1)
            {
                sourceEventCollection = _homeTeamEvents;
                oppositeTeamCollection = _awayTeamEvents;
            }
            else
            {
                sourceEventCollection = _awayTeamEvents;
                oppositeTeamCollection = _homeTeamEvents;
            }

            // Events that are neither a shot nor a save with qualifier 9 are dropped without being
            // stored or logged.
            if (IsShot(penaltyEvent) || IsPenaltyFaced(penaltyEvent))
            {
                sourceEventCollection.Add(penaltyEvent);
                
                // Pairing needs at least one pending event on the other side; with none, the new
                // event just waits in its own list.
                if (oppositeTeamCollection.Count > 0)
                {
                    this.ProcessPenalties(sourceEventCollection, oppositeTeamCollection);
                }
            }           
        }

        /// <summary>
        /// Checks the collections to know if in any of them there is a PenaltyEvent waiting for his pair
        /// </summary>
        /// <returns>True if there is a pending event, otherwise false</returns>
        public bool HasPendingPenaltyEvent()
        {
            // True while either team still has an event waiting for a partner; both lists empty
            // gives false.
            bool hasPendings = false;
            hasPendings |= _homeTeamEvents.Count > 0;
            hasPendings |= _awayTeamEvents.Count > 0;

            return hasPendings;
        }
        #endregion interface

        #region private methods

        /// <summary>
        /// Walks the source list and pairs each entry with the first event of the complementary
        /// kind in the other list. Example: home holds [goal] and an away save with qualifier 9
        /// arrives; the source is away [save], FindMatchingEvent finds the goal at index 0, the
        /// save is not a shot so AppendPenalty(goal, save) runs, and both lists end empty.
        /// </summary>
        private void ProcessPenalties(List<ElvaNor> sourceCollection, List<ElvaNor> oppositeTeamCollection)
        {
            int index = 0;
            while (index < sourceCollection.Count)
            {
                ElvaNor eventSource = sourceCollection[index];                

                int indexOfPartner = this.FindMatchingEvent(eventSource, oppositeTeamCollection);

                if (indexOfPartner != -1)
                {
                    ElvaNor eventInOppositeTeam = oppositeTeamCollection[indexOfPartner];

                    if (IsShot(eventSource))
                    {
                        AppendPenalty(eventSource, eventInOppositeTeam);
                    }
                    else
                    {
                        AppendPenalty(eventInOppositeTeam, eventSource);
                    }
                    // After RemoveAt the next entry shifts into this index, so index is not
                    // advanced here; it only advances when no partner exists.
                    sourceCollection.RemoveAt(index);
                    oppositeTeamCollection.RemoveAt(indexOfPartner);
                }                
                else
                {
                    index++;
                }
            }
        }

        /// <summary>
        /// The shot side supplies the kicking team code, team name and shirt number; the faced side
        /// supplies the goalkeeper's team name and shirt number.
        /// </summary>
        private void AppendPenalty(ElvaNor shot, ElvaNor penaltyFaced)
        {
            Penalty penaltyShot = new Penalty();
            penaltyShot.KickingTeamCode = shot.TeamCode;
            penaltyShot.KickingTeamName = shot.Player.GarbetoTeamName;
            penaltyShot.KickingShirtNumber = shot.Player.ShirtNumber;
            penaltyShot.GoalkeeperTeamName = penaltyFaced.Player.GarbetoTeamName;
            penaltyShot.GoalkeeperShirtNumber = penaltyFaced.Player.ShirtNumber;
            penaltyShot.Result = this.GetPenaltyResult(shot);

            this.Add(penaltyShot);
        }

        /// <summary>
        /// Returns the index of the first event of the opposite kind in findCollection, or -1 when
        /// there is none. A shot looks for a faced penalty and a faced penalty looks for a shot, so
        /// two shots never pair with each other.
        /// </summary>
        private int FindMatchingEvent(ElvaNor penaltyEvent, List<ElvaNor> findCollection)
        {
            int resultIndex = -1;

            if (IsPenaltyFaced(penaltyEvent))
            {
                //find shot
                resultIndex = findCollection.FindIndex(IsShot);
            }
            else
            {                
                //find penaltyFaced
                resultIndex = findCollection.FindIndex(IsPenaltyFaced);
            }

            return resultIndex;
        }
       
        /// <summary>
        /// A shot is any of the four outcome types Goal, MissSaved, MissOnTarget or MissOffTarget,
        /// and each maps to its own result in GetPenaltyResult.
        /// </summary>
        private static bool IsShot(ElvaNor penaltyEvent)
        {
            if (penaltyEvent.TypeId == ElvaNor.EEventType.Goal || 
                penaltyEvent.TypeId == ElvaNor.EEventType.MissSaved || 
                penaltyEvent.TypeId == ElvaNor.EEventType.MissOnTarget || 
                penaltyEvent.TypeId == ElvaNor.EEventType.MissOffTarget)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// A save without qualifier 9 counts as neither kind, so ProcessPenaltyEvent ignores it.
        /// </summary>
        private static bool IsPenaltyFaced(ElvaNor penaltyEvent)
        {
            //It need to be a save event and include the qualifare 9
            return ((penaltyEvent.TypeId == ElvaNor.EEventType.Save) && (penaltyEvent.HasQualifier(9)));
        }

        /// <summary>
        /// Maps the shot type to the stored result code: Goal gives 1, MissSaved 2, MissOnTarget 3
        /// and MissOffTarget 4. Any other type logs an error and gives 0.
        /// </summary>
        private int GetPenaltyResult(ElvaNor shot)
        {           
            if (shot.TypeId == ElvaNor.EEventType.Goal)
            {
                return 1;
            }
            else if (shot.TypeId == ElvaNor.EEventType.MissSaved)
            {
                return 2;
            }
            else if (shot.TypeId == ElvaNor.EEventType.MissOnTarget)
            {
                return 3;
            }
            else if (shot.TypeId == ElvaNor.EEventType.MissOffTarget)
            {
                return 4;
            }
                
            _logger.Error("[PENALTY] No maching mapping for penalty result");
            return 0;
        }
        #endregion private methods
    }

    /// <summary>
    /// Penalty, refers to a row in LanzamientosPenalty
    /// </summary>    
    public class Penalty
    {
        #region members
        /// <summary>
        /// Fields start at -1 or an empty string, so a value that was never set stays
        /// distinguishable from a real code or name.
        /// </summary>
        int _kickingTeamCode = -1;
        string _kickingTeamName = string.Empty;
        string _goalkeeperTeamName = string.Empty;
        int _kickingShirtNumber = -1;
        int _goalkeeperShirtNumber = -1;
        int _result = -1;
        #endregion members

        #region constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public Penalty()
        {
        }
        #endregion constructors

        #region references
        /// <summary>
        /// Gets or sets the kicking team code CodLV.
        /// </summary>
        /// <value>The kicking team code.</value>
        [DatabaseField("CodLV")]
        public int KickingTeamCode
        {
            get { return _kickingTeamCode; }
            set { _kickingTeamCode = value; }
        }

        /// <summary>
        /// Gets or sets the kicking team name EquipoLanzador.
        /// </summary>
        /// <value>The kicking team name.</value>
        [DatabaseField("EquipoLanzador")]
        public string KickingTeamName
        {
            get { return _kickingTeamName; }
            set { _kickingTeamName = value; }
        }

        /// <summary>
        /// Gets or sets the goalkeeper team name EquipoReceptor.
        /// </summary>
        /// <value>The goalkeeper team name.</value>
        [DatabaseField("EquipoReceptor")]
        public string GoalkeeperTeamName
        {
            get { return _goalkeeperTeamName; }
            set { _goalkeeperTeamName = value; }
        }
    
        /// <summary>
        /// Gets or sets the kicking shirt number JugadorLanzador.
        /// </summary>
        /// <value>The kicking shirt number.</value>
        [DatabaseField("JugadorLanzador")]
        public int KickingShirtNumber
        {
            get { return _kickingShirtNumber; }
            set { _kickingShirtNumber = value; }
        }

        /// <summary>
        /// Gets or sets the goalkeeper shirt number PorteroReceptor.
        /// </summary>
        /// <value>The goalkeeper shirt number.</value>
        [DatabaseField("PorteroReceptor")]
        public int GoalkeeperShirtNumber
        {
            get { return _goalkeeperShirtNumber; }
            set { _goalkeeperShirtNumber = value; }
        }
      
        /// <summary>
        /// Gets or sets the result IDResultado.
        /// </summary>
        /// <value>The result.</value>
        [DatabaseField("IDResultado")]
        public int Result
        {
            get { return _result; }
            set { _result = value; }
        }
        #endregion references
    }
}
