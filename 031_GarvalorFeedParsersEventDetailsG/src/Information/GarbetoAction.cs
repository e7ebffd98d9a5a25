using System;
using System.Linq;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{    
    /// <summary>
    /// Represents an action in the GarbetoFile
    /// </summary>    
    public class GarbetoAction : ICloneable
    {
        #region members        
        /// <summary>
        /// Protected so derived action types can log under their own type name, set in the
        /// constructor.
        /// </summary>
        protected ILog _logger;

        //data
        private int _moveId;        
        private int _isLastAction;
        private int _actionIndex;
        private int _teamCode;
        private int _playerShirtNumber;
        private IActionType _actionType;
        private int _corporalCharacteristic;
        private int _result;
        private int _x;
        private int _y;
        private int _directionOfPlay;
        private int _coordinatesDefined;
        private int _resultDirectionOfPlay;
        private int _resultX;
        private int _resultY;
        private int _targetZone;
        private int _freekickType;
        private int _shotMoveType;
        private int _foulType;
        private int _goalX;
        private int _goalY;
        private int _teamInPossessionCode;

        //calculate
        private int _period;
        private int _minute;
        private int _second;        
        private bool _isGoalkeeper;
        #endregion

        #region constructors
        /// <summary>
        /// Constructor
        /// </summary>
        public GarbetoAction()
        {
            _logger = LogManager.GetLogger(this.GetType().Name);
        }
        #endregion constructors

        #region overrides
        /// <summary>
        /// Only implemnted for check in log purposes
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // Used only for log output; shows the stored codes, not enum names.
            return string.Format("type:{0}, team:{1}, player:{2}, result:{3}, cc:{4}", this.ActionCode, this.TeamCode, this.PlayerShirtNumber, this.Result, this.CorporalCharacteristic);
        }
        #endregion overrides

        #region ICloneable Members
        /// <summary>
        /// Returns a shallow copy of the action
        /// </summary>
        /// <returns></returns>
        public Object Clone()
        {
            // Shallow copy: the clone shares the same ActionType instance and logger.
            return this.MemberwiseClone();
        }

        #endregion

        #region Resources

        /// <summary>
        /// How an action ends
        /// </summary>
        public enum EActionEndType
        {
            Ok = 1,
            Bad = 2,
            EndMove = 3,
            None = 4
        }

        /// <summary>
        /// Result of an action
        /// </summary>
        public enum EActionResult
        {
            /// <summary>
            /// Values are the result codes stored in the Res column, so they must not be
            /// renumbered.
            /// </summary>
            Ok = 51,  
            Bad = 52,
            BallHitsPost = 67,
            OutLine = 53,
            OutEndLine = 54,
            Corner = 55,
            Offside = 56,
            Goal = 57,
            LostOrRecovery = 58,
            GoalkeeperCatch = 59,
            FoulSuffered = 60,
            PenaltySuffered = 61,
            FoulCommitted = 62,
            PenaltyCommitted = 63,
            OwnGoalTeamInPossession = 64,
            EndOfPeriod = 65,
            Other = 66
        }

        /// <summary>
        /// Body part used in an action
        /// </summary>
        public enum ECorporalCharacteristic
        {
            RightFoot = 1,
            LeftFoot = 2,
            Head = 3,
            Heel = 4,
            Other = 5,
            Hand = 6
        }

        /// <summary>
        /// Type of a foul
        /// </summary>
        public enum EFoulType
        {
            Shove = 1,
            Quarrel = 2, 
            Aggression = 3,
            Hand = 4,
            Other = 5,
            Trip = 6,
            DangerousAction = 7,
            Obstruction = 8
        }

        /// <summary>
        /// Type of move that leads to a shot
        /// </summary>
        public enum EShotMoveType
        {
            Collective = 1,
            Individual = 2,
            Penalty = 3,
            FromClearanceOfOppositePlayer = 4,
            ShotOverOwnGoal = 5,
            Other = 6,
            FreeKick = 7,
            FreeKickThanShot = 8,
            CornerKickDirectShot = 9,
            CornerKickThanShot = 10,
            ThrowInThanShot = 11,
            GoalkeeperKickThanShot = 12,
            BallComingFromPost = 13,
            OwnGoal = ShotOverOwnGoal
        }
        #endregion

        #region references

        /// <summary>
        /// Gets the end type derived from the result.
        /// </summary>
        public EActionEndType ActionEndType
        {
            get
            {
                return GarbetoAction.GetEndType(_result);
            }
        }

        /// <summary>
        /// Gets the end type for a result.
        /// </summary>
        /// <param name="result"></param>
        /// <returns></returns>
        public static EActionEndType GetEndType(int result)
        {
            // Ok and BallHitsPost count as a successful end, Bad as failed, and every other
            // result, including unknown codes, ends the move.
            EActionEndType tipoFinJugada;
            if (result == (int)EActionResult.Ok || result == (int)EActionResult.BallHitsPost)
            {
                tipoFinJugada = EActionEndType.Ok;
            }
            else if (result == (int)EActionResult.Bad)
            {
                tipoFinJugada = EActionEndType.Bad;
            }
            else
            {
                tipoFinJugada = EActionEndType.EndMove;
            }

            return tipoFinJugada;
        }

        /// <summary>
        /// Represents the field IDJugada.
        /// </summary>
        [DatabaseField("IDJugada")]
        public int MoveId
        {
            get { return _moveId; }
            set { _moveId = value; }
        }

        /// <summary>
        /// Is the last action of the current move?. Represents the field UltimaAccion.
        /// </summary>        
        [DatabaseField("UltimaAccion")]
        public int IsLastAction
        {
            get { return _isLastAction; }
            set { _isLastAction = value; }
        }

        /// <summary>
        /// Represents the field NOrden.
        /// </summary>
        [DatabaseField("NOrden")]
        public int ActionIndex
        {
            get { return _actionIndex; }
            set { _actionIndex = value; }
        }

        /// <summary>
        /// Represents the field CodEq.
        /// </summary>
        [DatabaseField("CodEq")]
        public int TeamCode
        {
            get { return _teamCode; }
            set { _teamCode = value; }
        }

        /// <summary>
        /// Represents the field Dor.
        /// </summary>
        [DatabaseField("Dor")]
        public int PlayerShirtNumber
        {
            get { return _playerShirtNumber; }
            set { _playerShirtNumber = value; }
        }

        /// <summary>
        /// Type of the action
        /// </summary>
        public IActionType ActionType
        {
            get { return _actionType; }
            set { _actionType = value; }
        }

        /// <summary>
        /// Represents the field Acc.
        /// </summary>
        [DatabaseField("Acc")]
        public int ActionCode
        {
            get
            {
                // An action with no type reports code -1 in the Acc column.
                if (_actionType != null)
                {
                    return _actionType.TypeId;
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Represents the field Cc.
        /// </summary>
        [DatabaseField("Cc")]
        public int CorporalCharacteristic
        {
            get { return _corporalCharacteristic; }
            set { _corporalCharacteristic = value; }
        }
        
        /// <summary>
        /// Represents the field Res.
        /// </summary>
        [DatabaseField("Res")]
        public int Result
        {
            get { return _result; }
            set { _result = value; }
        }
        
        /// <summary>
        /// Represents the field Cx.
        /// </summary>
        [DatabaseField("Cx")]
        public int X
        {
            get { return _x; }
            set { _x = value; }
        }

        /// <summary>
        /// Represents the field Cy.
        /// </summary>
        [DatabaseField("Cy")]
        public int Y
        {
            get { return _y; }
            set { _y = value; }
        }

        /// <summary>
        /// Represents the field Dir.
        /// </summary>
        [DatabaseField("Dir")]
        public int Direction
        {
            get { return _directionOfPlay; }
            set { _directionOfPlay = value; }
        }

        /// <summary>
        /// Represents the field Ubi.
        /// </summary>
        [DatabaseField("Ubi")]
        public int CoordinatesDefined
        {
            get { return _coordinatesDefined; }
            set { _coordinatesDefined = value; }
        }

        /// <summary>
        /// Represents the field RDir.
        /// </summary>
        [DatabaseField("RDir")]
        public int ResultDirectionOfPlay
        {
            get { return _resultDirectionOfPlay; }
            set { _resultDirectionOfPlay = value; }
        }

        /// <summary>
        /// Represents the field Rx.
        /// </summary>
        [DatabaseField("Rx")]
        public int ResultX
        {
            get { return _resultX; }
            set { _resultX = value; }
        }

        /// <summary>
        /// Represents the field RY.
        /// </summary>
        [DatabaseField("Ry")]
        public int ResultY
        {
            get { return _resultY; }
            set { _resultY = value; }
        }

        /// <summary>
        /// Represents the field Zp.
        /// </summary>
        [DatabaseField("Zp")]
        public int TargetZone
        {
            get { return _targetZone; }
            set { _targetZone = value; }
        }

        /// <summary>
        /// Represents the field Fl.
        /// </summary>
        [DatabaseField("Fl")]
        public int FreekickType
        {
            get { return _freekickType; }
            set { _freekickType = value; }
        }
        
        /// <summary>
        /// Represents the field A1.
        /// </summary>
        [DatabaseField("A1")]
        public int ShotMoveType
        {
            get { return _shotMoveType; }
            set { _shotMoveType = value; }
        }
        
        /// <summary>
        /// Represents the field A2.
        /// </summary>
        [DatabaseField("A2")]
        public int FoulType
        {
            get { return _foulType; }
            set { _foulType = value; }
        }

        /// <summary>
        /// Represents the field Px.
        /// </summary>
        [DatabaseField("Px")]
        public int GoalX
        {
            get { return _goalX; }
            set { _goalX = value; }
        }

        /// <summary>
        /// Represents the field Py.
        /// </summary>
        [DatabaseField("Py")]
        public int GoalY
        {
            get { return _goalY; }
            set { _goalY = value; }
        }

        /// <summary>
        /// Represents the field CodEqP.
        /// </summary>
        [DatabaseField("CodEqP")]
        public int PossessionTeamCode
        {
            get { return _teamInPossessionCode; }
            set { _teamInPossessionCode = value; }
        }

        /// <summary>
        /// Period of the action
        /// </summary>
        public int Period
        {
            get { return _period; }
            set { _period = value ; }
        }

        /// <summary>
        /// Minute of the action
        /// </summary>
        public int Minute
        {
            get { return _minute; }
            set { _minute = value ; }
        }

        /// <summary>
        /// Second of the action
        /// </summary>
        public int Second
        {
            get { return _second ; }
            set { _second = value ; }
        }
        
       
        /// <summary>
        /// Whether the action was made by a goalkeeper
        /// </summary>
        public bool IsGoalkeeper
        {
            get { return _isGoalkeeper; }
            set { _isGoalkeeper = value; }
        }
        #endregion references
    }
}
