/*
 * Models one lineup entry for the Garbeto feed. The constructor fixes the id, shirt number,
 * position code and owning team, and derives the goalkeeper flag from the position code. The
 * Garbeto team id and name, the team side and the formation position are filled in afterwards
 * through setters. Properties carrying DatabaseField name the column each value maps to.
 * GarbetoLineupPositionCode is not stored; it is computed from FormationPosition on every read.
 */
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information {
    public class Player {

        #region Enums
        /// <summary>
        /// Values match the integer position code passed to the constructor; Bench (5) marks a
        /// player outside the starting lineup.
        /// </summary>
        public enum EPlayerPosition:int {
            Goalkeeper = 1,
            Defender = 2,
            Midfielder = 3,
            Forward = 4,
            Bench = 5
        }
        #endregion

        /// <summary>
        /// The position is expected to be an EPlayerPosition value; any other number matches
        /// neither Bench nor Goalkeeper, so the player counts as a starter who is not a goalkeeper.
        /// </summary>
        public Player(int id, int shirtNumber, int position, int teamId) {
            this._id = id;
            this._shirtNumber = shirtNumber;
            this._position = position;
            this._teamId = teamId;

            this._inStartingLineup = !(this._position == (int)EPlayerPosition.Bench);
            // Only position code 1 sets the goalkeeper flag here; the IsGoalkeeper setter can
            // overwrite it later.
            this._isGoalkeeper = this._position == (int)EPlayerPosition.Goalkeeper;
        }


        public override string ToString() {

            // Single-line dump of identifiers and Garbeto-facing values for logging; a null
            // GarbetoTeamName formats as an empty field.
            var s = string.Format("player_id:{0}, team_id:{1}, garbetoTeam_id:{2}, garbetoTeamName:{3}, shirtNumber:{4}, lineupPositionCode:{5}, teamSide:{6}, isGoalkeeper:{7}, formationPosition:{8}",
                                  this.Id, this.TeamId, this.GarbetoTeamId, this.GarbetoTeamName, this.ShirtNumber, this.GarbetoLineupPositionCode, this.TeamSide, this.IsGoalkeeper, this.FormationPosition);

            return s;
        }

        #region Properties

        #region DB Mapped

        /// <summary>
        /// Player Id
        /// </summary>
        [DatabaseField("idElvitra")]
        public int Id {
            get { return _id; }
        }

        /// <summary>
        /// Owner team Id
        /// </summary>
        public int TeamId {
            get { return _teamId; }
        }

        [DatabaseField("CodigoEquipo")]

        /// <summary>
        /// Team id in Garbeto
        /// </summary>
        public int GarbetoTeamId {
            get { return _garbetoTeamId; }
            set { this._garbetoTeamId = value; }
        }

        [DatabaseField("NombreEquipo")]
        /// <summary>
        /// Team name in Garbeto
        /// </summary>
        public string GarbetoTeamName {
            get { return _garbetoTeamName; }
            set { this._garbetoTeamName = value; }
        }

        /// <summary>
        /// Player shirt number
        /// </summary>
        [DatabaseField("Dorsal")]
        public int ShirtNumber {
            get { return _shirtNumber; }
        }

        /// <summary>
        /// Player position.
        /// See EPlayerPosition for details
        /// </summary>
        public int Position {
            get { return _position; }
        }

        [DatabaseField("CodPuesto")]
        /// <summary>
        /// Player position (1 starter, 0 substitute) 
        /// </summary>
        public int GarbetoLineupPositionCode {
            // Collapses the formation position to a flag: 0 gives 0 (substitute), and any other
            // value, for example 7 or even -1, gives 1 (starter).
            get { return this._formationPosition == 0 ? 0 : 1; }
        }

        [DatabaseField("CodLV")]
        /// <summary>
        /// Side of the player (home/away)
        /// </summary>
        public int TeamSide {
            get { return _teamSide; }
            set { _teamSide = value; }
        }

        [DatabaseField("Portero")]
        /// <summary>
        /// Tells if the player is a goalkeeper
        /// </summary>
        public bool IsGoalkeeper {
            get { return _isGoalkeeper; }
            set { _isGoalkeeper = value; }
        }

        /// <summary>
        /// 0 means substitute, and GarbetoLineupPositionCode depends on this value.
        /// </summary>
        [DatabaseField("PSis")]
        /// <summary>
        /// Player formation position (0 substitute)
        /// </summary>
        public int FormationPosition {
            get { return _formationPosition; }
            // Setting this also changes GarbetoLineupPositionCode, so it must be set before that
            // column is read.
            set { this._formationPosition = value; }
        }

        #endregion

        #endregion

        #region Private Vars
        private bool _inStartingLineup;
        private int _position;
        private int _id;
        private int _teamId;
        private int _garbetoTeamId;
        private string _garbetoTeamName;
        private int _shirtNumber;
        private int _garbetoLineupPositionCode;
        private int _teamSide;
        private bool _isGoalkeeper;
        private int _formationPosition;
        #endregion
    }
}
