using System;
using System.Linq;
using Garvalor.Feed.Parsers.EventDetails;

using log4net;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils {
    /// <summary>
    /// Static helpers that convert between the two coordinate systems and classify positions.
    /// ELVITRA coordinates are percentages in [0,100] with X running from the defending goal line
    /// (0) to the attacking goal line (100). Garbeto coordinates are integer units on a 9900 x
    /// 6480 pitch.
    /// </summary>
    public static class Pitch {

        #region Enums

        /// <summary>
        /// Enum representing the horizontal divisions of the pitch ({-1,0,1} equivalences)
        /// </summary>
        public enum EFieldHBand {
            None,
            Middle,
            LeftSide,
            RightSide
        }

        /// <summary>
        /// Enum representing the length of a clearance, depending on the pitch/player zone
        /// </summary>
        public enum ELenghtType {
            None,
            Long,
            Short
        }

        /// <summary>
        /// Enum representing if a ball is going outside the pitch in a specific zone
        /// </summary>
        public enum EOutZone {
            NotGoneOut = 0,
            OverDefendingGoalLine = 1,
            OverAttackingGoalLine = 2,
            OverTouchLine = 3
        }
        #endregion

        #region Constants

        /// <summary>
        /// Minimum length in meters to be considered a long clearance
        /// </summary>
        private const float LONG_CLEARANCE_THRESHOLD = 15;

        /// <summary>
        /// Minimum end X coordinate [0-100] to be considered a long goalkick
        /// </summary>
        private const float LONG_GOALKICK_THRESHOLD = 40;

        /// <summary>
        /// Right/center threshold
        /// </summary>
        private const float CENTER_THRESHOLD = 20;

        /// <summary>
        /// Center/left threshold
        /// </summary>
        private const float LEFT_THRESHOLD = 80;

        /// <summary>
        /// Shortest side of the penalty area
        /// </summary>
        private const float PENALTY_AREA_WIDTH = 17;

        /// <summary>
        /// Length of the side of the penalty area measured frm the external penalty line
        /// </summary>
        private const float PENALTY_AREA_DISTANCE_FROM_SIDES = 21.1f;

        /// <summary>
        /// Shortest side of the goalkeeper area
        /// </summary>
        private const float GOALKEEPER_AREA_WIDTH = 5.8f;

        /// <summary>
        /// Length of the side of the penalty area measured from the external goalkeeper area
        /// </summary>
        private const float GOALKEEPER_AREA_DISTANCE_FROM_SIDES = 36.8f;

        /// <summary>
        /// Pitch width in Garbeto format
        /// </summary>
        private const int GARBETO_PITCH_WIDTH = 9900;

        /// <summary>
        /// Pitch height in Garbeto format
        /// </summary>
        private const int GARBETO_PITCH_HEIGHT = 6480;
        #endregion

        #region Utils
        /// <summary>
        /// From ELVITRA X Coordinate [0-100] to Garbeto X Coordinate [0, GARBETO_PITCH_WIDTH] accordingly to the direction of play
        /// </summary>
        /// <param name="elvitraX">Player/ball X coordinate from ELVITRA(0 defending goal line - 100 attacking goal line)</param>
        /// <param name="direction">Direction of play of the player and turn</param>
        /// <returns></returns>
        public static int GetGarbetoXCoordinate(float elvitraX, EDirectionOfPlay direction) {

            // Mirroring before clamping keeps an out-of-range value out of range after the flip.
            // For example, -5 becomes 105 and then clamps to 100.
            if (direction == EDirectionOfPlay.RightToLeft) {
                elvitraX = 100 - elvitraX; //right equals left on oppoiste side
            }

            // Clamps to the pitch, so a ball recorded beyond a goal line maps onto that line and
            // never outside [0, GARBETO_PITCH_WIDTH].
            if (elvitraX < 0) elvitraX = 0;
            if (elvitraX > 100) elvitraX = 100;

            // Convert.ToInt32 rounds to the nearest even integer on ties. For example, 50 gives
            // 4950 and 33.3 gives 3296.7, which rounds to 3297.
            return Convert.ToInt32(elvitraX * GARBETO_PITCH_WIDTH / 100);
        }

        /// <summary>
        /// From ELVITRA Y Coordinate [0-100] to Garbeto Y Coordinate [0, GARBETO_PITCH_HEIGHT] accordingly to the direction of play
        /// </summary>
        /// <param name="elvitraY">Player/ball Y coordinate from ELVITRA(Right-Left)</param>
        /// <param name="direction">Direction of play of the player and turn</param>
        /// <returns></returns>
        public static int GetGarbetoYCoordinate(float elvitraY, EDirectionOfPlay direction) {
            // The same mirroring as the X conversion, applied before clamping.
            if(direction == EDirectionOfPlay.RightToLeft) {
                elvitraY = 100 - elvitraY; //right equals left on oppoiste side
            }

            if (elvitraY < 0) elvitraY = 0;
            if (elvitraY > 100) elvitraY = 100;

            // Inverts the axis because Garbeto's Y origin is the top edge. Together with the
            // mirror step, a LeftToRight 0 becomes 6480, while a RightToLeft 0 becomes 0.
            elvitraY = 100 - elvitraY; //Garbeto top is 0

            return Convert.ToInt32(elvitraY * GARBETO_PITCH_HEIGHT / 100);
        }

        /// <summary>
        /// From Direction of Play Enum to Garbeto Direction
        /// </summary>
        /// <param name="direction">Enum value from EDirectionOfPlay</param>
        /// <returns>An int containing left-right direction value for Garbeto</returns>
        public static int GetGarbetoDirection(EDirectionOfPlay direction) {
            // Every direction other than LeftToRight maps to 0. That matches the 0/1 convention
            // InAttackingPenaltyAreaGarbeto expects.
            if (direction == EDirectionOfPlay.LeftToRight) {
                return 1;
            }
            else {
                return 0;
            }
        }

        /// <summary>
        /// Tells if coordinates are inside attacking penalty area.
        /// </summary>
        /// <param name="elvitraY"></param>
        /// <param name="elvitraX"></param>
        /// <returns>true if player is in, false otherwise</returns>
        public static bool InAttackingPenaltyArea(float elvitraX, float elvitraY) {
            var b = false;

            // X uses a strict > 83 while Y uses inclusive bounds [21.1, 78.9]. A point exactly on
            // the 83 line is therefore outside.
            b = (elvitraX > 100 - PENALTY_AREA_WIDTH && elvitraY >= PENALTY_AREA_DISTANCE_FROM_SIDES && elvitraY <= (100 - PENALTY_AREA_DISTANCE_FROM_SIDES));

            return b;

        }

        /// <summary>
        /// Tells if a point is inside the attacking penalty area in Garbeto format
        /// </summary>
        /// <param name="garbetoX"></param>
        /// <param name="garbetoY"></param>
        /// <param name="direction">0 right-left, 1 left-right</param>
        /// <returns>true if player is in, false otherwise</returns>
        public static bool InAttackingPenaltyAreaGarbeto(int garbetoX, int garbetoY, int direction) {
            //garbeto to elvitra coordinates conversion
            float elvitraX = (garbetoX * 100f) / GARBETO_PITCH_WIDTH;
            // Turns the integer units back into percentages before the area test. This does not
            // undo the Y inversion that GetGarbetoYCoordinate applies.
            float elvitraY = (garbetoY * 100f) / GARBETO_PITCH_HEIGHT;

            // Any direction value other than 0 is treated as left-to-right.
            if (direction == 0) { //right-left
                elvitraX = 100 - elvitraX;
                elvitraY = 100 - elvitraY;
            }

            return InAttackingPenaltyArea(elvitraX, elvitraY);
        }


        /// <summary>
        /// Tells if in the end zone
        /// </summary>
        /// <param name="elvitraX"></param>
        /// <returns>True if in the end zone, false otherwise</returns>
        public static bool InEndLineZone(float elvitraX) {
            // True for X at or beyond 94.2, the goalkeeper-area depth measured from the attacking
            // goal line.
            return elvitraX >= 100 - GOALKEEPER_AREA_WIDTH;
        }

        /// <summary>
        /// Tells if this a long goalkick
        /// </summary>
        /// <param name="elvitraEndX"></param>
        /// <returns></returns>
        public static bool IsLongGoalKick(float elvitraEndX) {
            // The threshold is an end X position of 40, not a distance. A goal kick ending at X =
            // 40 counts as long.
            return elvitraEndX >= LONG_GOALKICK_THRESHOLD;
        }

        /// <summary>
        /// Tells if coordinates are inside defending penalty area.
        /// </summary>
        /// <param name="elvitraX">X Coordinate [0-100]</param>
        /// <param name="elvitraY">Y Coordinate [0-100]</param>
        /// <returns></returns>
        public static bool InDefendingPenaltyArea(float elvitraX, float elvitraY) {
            var b = false;

            // Mirrors the attacking test: X must be below 17 and Y must lie in the inclusive band
            // [21.1, 78.9].
            b = (elvitraX < PENALTY_AREA_WIDTH && elvitraY >= PENALTY_AREA_DISTANCE_FROM_SIDES && elvitraY <= (100 - PENALTY_AREA_DISTANCE_FROM_SIDES));

            return b;
        }

        /// <summary>
        /// Tells the horizontal side of a zone of the pitch ({-1,0,1} equivalences)
        /// </summary>
        /// <param name="elvitraY">Player/ball Y coordinate from ELVITRA</param>
        /// <returns></returns>
        public static EFieldHBand GetHBand(float elvitraY) {
            // Band boundaries: Y <= 20 is RightSide, 20 < Y <= 80 is Middle, and Y > 80 is
            // LeftSide. Exactly 20 or 80 stays in the lower band.
            EFieldHBand result = EFieldHBand.RightSide;

            result = EFieldHBand.RightSide;

            if (elvitraY > CENTER_THRESHOLD) {
                result = EFieldHBand.Middle;

                if (elvitraY > LEFT_THRESHOLD) {
                    result = EFieldHBand.LeftSide;
                }
            }

            return result;
        }

        /// <summary>
        /// Calculate the lenght in meters between two points given their coordinates in Garbeto format
        /// </summary>
        /// <param name="garbetoX"></param>
        /// <param name="garbetoY"></param>
        /// <param name="garbetoEndX"></param>
        /// <param name="garbetoEndY"></param>
        /// <returns>A float containing the lenght in meters</returns>
        public static float GetLenghtGarbeto(int garbetoX, int garbetoY, int garbetoEndX, int garbetoEndY) {
            // Scales each axis separately to meters, so distances reflect the 105 x 68 pitch
            // rather than raw units. For example, a 990-unit X difference is 10.5 m.
            var dx = Math.Abs(garbetoX - garbetoEndX) * _width / GARBETO_PITCH_WIDTH;
            var dy = Math.Abs(garbetoY - garbetoEndY) * _height / GARBETO_PITCH_HEIGHT;

            return (float) Math.Sqrt(dx * dx + dy * dy);
        }

        /// <summary>
        /// Calculate the lenght in meters of a segment given its first and second point
        /// </summary>
        /// <param name="elvitraX"></param>
        /// <param name="elvitraY"></param>
        /// <param name="elvitraEndX"></param>
        /// <param name="elvitraEndY"></param>
        /// <returns></returns>
        public static float GetLenght(float elvitraX, float elvitraY, float elvitraEndX, float elvitraEndY) {
            // Percent differences scale to meters per axis. For example, dx = 10 and dy = 10 give
            // 10.5 m and 6.8 m, about 12.5 m in total.
            var dx = Math.Abs(elvitraX - elvitraEndX) * _width / 100;
            var dy = Math.Abs(elvitraY - elvitraEndY) * _height / 100;

            return (float)Math.Sqrt(dx * dx + dy * dy);
        }


        /// <summary>
        /// Get the lenght type (short/long) of a clearance,
        /// depending on the clearance length in meters
        /// </summary>
        /// <param name="lenght"></param>
        /// <returns></returns>
        public static ELenghtType GetClearanceLenghtType(float lenght) {

            var lenghtType = ELenghtType.Short;

            // Inclusive threshold, so a clearance of exactly 15 m counts as Long.
            if (lenght >= LONG_CLEARANCE_THRESHOLD) {
                lenghtType = ELenghtType.Long;
            }

            return lenghtType;
        }

        /// <summary>
        /// Checks if the ball is going out the pitch
        /// </summary>
        /// <param name="elvitraX"></param>
        /// <param name="elvitraY"></param>
        /// <returns></returns>
        public static EOutZone GetOutZone(float elvitraX, float elvitraY) {

            // Points on the boundary lines (0 or 100) count as still in play.
            if (elvitraX >= 0
                && elvitraX <= 100
                && elvitraY >= 0
                && elvitraY <= 100) {
                    _logger.Warn("No out zone");
                return EOutZone.NotGoneOut;
            }

            // Touch line is checked before goal lines, so a ball beyond both (for example X = -2,
            // Y = 105) is reported as OverTouchLine.
            if (elvitraY < 0
                || elvitraY > 100) {
                return EOutZone.OverTouchLine;
            }

            // Only reached when Y is in range and X is outside [0,100], so anything that is not
            // negative must be above 100.
            if (elvitraX < 0) {
                return EOutZone.OverDefendingGoalLine;
            }
            else {
                return EOutZone.OverAttackingGoalLine;
            }

        }


        /// <summary>
        /// Tell the TargetZone of a shot
        /// </summary>
        /// <param name="elvitraY">Opponent keeper X coordinate from ELVITRA in [0,100] scale (from left to right)</param>
        /// <param name="elvitraZ">Opponent keeper Y coordinate from ELVITRA in [0,100] scale (from bottom to top)</param>
        /// <returns>Returns the zone id</returns>
        public static int GetTargetZone(float elvitraY, float elvitraZ) {
            // Delegates to the shared static Attempt instance, so every caller uses the same zone
            // definitions.
            return _attempt.GetMatchingZoneId(elvitraY, elvitraZ);
        }
        #endregion

        #region Properties
        /// <summary>
        /// Attempt zone calculationg utils
        /// </summary>
        public static Attempt Attempt {
            get { return Pitch._attempt; }
        }

        /// <summary>
        /// Pitch width in meters
        /// </summary>
        public static float Width {
            get { return _width; }
        }

        /// <summary>
        /// Pitch height in meters
        /// </summary>
        public static float Height {
            get { return _height; }
        }
        #endregion

        #region Private Variables
        private static ILog _logger = LogManager.GetLogger("PitchUtils");

        private static Attempt _attempt = new Attempt();
        /// <summary>
        /// Meter dimensions used by both length calculations.
        /// </summary>
        private static float _width = 105.0f;
        private static float _height = 68.0f;
        #endregion

    }

}
