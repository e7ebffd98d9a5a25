/*
 * Maps one parsed soccer feed event onto the Garbeto action model. Once the base event holds its
 * type, qualifiers, coordinates and period, ComputeAdditionalInfo sets a team code and runs
 * ProcessGarbetoInfo. That method resolves the player, classifies pitch zones and length, then
 * switches on the event type to choose an action type, a result code, an optional start move and a
 * processing category that tells callers how to turn the event into actions. Helpers such as
 * ProcessPass, ProcessClearance and ProcessClaim refine those choices from qualifiers and zones.
 * createActionForEvent then packs them, with converted coordinates and a target zone, into a
 * GarbetoAction that the public properties expose.
 */
using System;
using System.Xml;
using System.Linq;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information;


namespace Garvalor.Feed.Parsers.EventDetails.Garbeto {
    /// <summary>
    /// All derived state lives in private fields that ProcessGarbetoInfo overwrites in place. The
    /// result code, the length and the built action are not reset at the start of each run, so a
    /// second call to ComputeAdditionalInfo can keep values from the first.
    /// </summary>
    public class ElvaNor : SoccerEvent {
        /// <summary>
        /// Only delegates to the base parser. All derivation happens in ComputeAdditionalInfo,
        /// which reads TeamId, coordinates and qualifiers, so it must run after those are filled.
        /// </summary>
        public override void ParseXML(XmlNode eventNode) {
            base.ParseXML(eventNode);
        }

        public void ComputeAdditionalInfo(int homeTeamId, Players players) {
            // Team code is 1 for the home side and 2 otherwise, e.g. homeTeamId 10 with TeamId 10
            // gives 1, and TeamId 22 gives 2. It must be set before ProcessGarbetoInfo, because
            // createActionForEvent copies it into the action.
            _garbetoTeamCode = (TeamId == homeTeamId) ? 1 : 2;
            ProcessGarbetoInfo(players);
        }

        public override string ToString() {
            string res = base.ToString();
            // The zones are only assigned in ProcessZones, so before ComputeAdditionalInfo runs
            // this prints their default enum values.
            res += string.Format("\nStartZone:{0}, EndZone:{1}", _startZone, _endZone);
            return res;
        }

        /// <summary>
        /// The checks run in a fixed order and each match overwrites the one before it, so the last
        /// matching qualifier wins. With 15 and 21 both present the result is 5; with none of them,
        /// defaultValue is returned. ProcessPass can later replace the value with 6.
        /// </summary>
        private int GetCoporalCharacteristic(int defaultValue) {
            int ch = defaultValue;

            if (HasQualifier(3) || HasQualifier(15)) ch = 3;
            if (HasQualifier(20)) ch = 1;
            if (HasQualifier(72)) ch = 2;
            if (HasQualifier(21)) ch = 5;

            return ch;
        }

        /// <summary>
        /// A playerId of -1 means the event has no player. An id that is not in players is logged
        /// and leaves Player unchanged, so an earlier player stays set; a null Player later drops
        /// the event when the player check applies.
        /// </summary>
        private void SetPlayer(Players players, int playerId) {
            if (playerId != -1) {
                if (players.Keys.Contains(playerId))
                    Player = players[playerId];
                else {
                    _logger.Error(string.Format("Player with id:{0} is not present in Team Setup, event.id:{1}", playerId, Id));
                }
            }
        }

        private void ProcessGarbetoInfo(Players players) {
            SetPlayer(players, PlayerId);
            // The action type and start move are cleared on every run so that switch cases which
            // set neither leave no action.
            _garbetoActionType = null;
            _garbetoStartMoveType = -1;

            // Zones must be computed before the switch, because ProcessPass reads _startZone,
            // _endZone and the end-line flags.
            ProcessZones();

            // Length is only assigned when end coordinates exist. Otherwise it keeps its earlier
            // value (0 on a fresh instance), and ProcessClearance still reads it.
            if (HasEndCoordinates) {
                _lenght = Pitch.GetLenght(X, Y, EndX, EndY);
            }

            _garbetoCorporaCharacteristic = GetCoporalCharacteristic(1);


            // processPlayer set to false marks events that need no resolved player, which skips
            // the null-player check below.
            bool processPlayer = true;
            bool unhandledEventTypeWarning = false;

            // Each case chooses the processing category and, for event types that become actions,
            // an action type and result code. Cases that set no category leave
            // _eventToActionProcessingType as it was.
            switch (TypeId) {
                case 1: //Pass
                case 2: //offside pass
                    ProcessPass();
                    break;
                case 3: //TakeOn
                    _eventToActionProcessingType = EEventToActionType.Combined;
                    _garbetoActionType = new Dribble();
                    // ProcessOutcome maps the event's Outcome flag to Ok or Bad.
                    ProcessOutcome();
                    break;
                case 4: //Free kick taken
                    // ProcessFreeKick returns false when the player check must be skipped.
                    processPlayer = ProcessFreeKick();
                    break;
                case 5: //Out - no processing needed
                case 6: // Corner awarded - no processing needed
                    processPlayer = false;
                    // No action type is chosen, so no GarbetoAction is built; callers only see the
                    // OutEvent category.
                    _eventToActionProcessingType = EEventToActionType.OutEvent;
                    break;
                case 7: // Tackle
                    _eventToActionProcessingType = EEventToActionType.Combined;
                    _garbetoActionType = new Control();
                    ProcessOutcome();
                    break;
                case 8: // Interception
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    // This Ok is replaced inside ProcessClearance by ProcessOutcome, so the final
                    // result follows Outcome.
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
                    ProcessClearance();
                    break;
                case 9:
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionType = new Control();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Bad;
                    break;
                case 10:
                    _eventToActionProcessingType = EEventToActionType.Combined;
                    _garbetoActionType = new GkClearShot();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
                    break;
                case 11: //Claim - process in different way
                    ProcessClaim();
                    break;
                case 12: //Clearance
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
                    ProcessClearance();
                    break;
                case 13:
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionType = new Information.ActionTypes.Shot();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Bad;
                    break;
                case 14:
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionType = new Information.ActionTypes.Shot();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.BallHitsPost;
                    break;
                case 15:
                    _eventToActionProcessingType = EEventToActionType.Combined;
                    _garbetoActionType = new Information.ActionTypes.Shot();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Bad;
                    break;
                case 16: //Goal
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionType = new Information.ActionTypes.Shot();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Goal;
                    break;
                case 17:
                    // Dedicated-table types choose no action type here, so createActionForEvent
                    // builds nothing for them.
                    _eventToActionProcessingType = EEventToActionType.DedicatedTable;
                    break;
                case 18:
                case 19:
                    _eventToActionProcessingType = EEventToActionType.DedicatedTable;
                    break;
                case 20:
                case 21:
                    // Logged and dropped. processPlayer stays true, but the player check is
                    // skipped anyway because the category is None.
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Player retired/returns' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 22:
                    _eventToActionProcessingType = EEventToActionType.DedicatedTable;
                    break;
                case 27:
                    processPlayer = false;
                    _eventToActionProcessingType = EEventToActionType.DedicatedTable;
                    // The player comes from qualifier 53, not from the event's PlayerId.
                    // processPlayer is false, so an unresolved player does not drop the event.
                    ProcessStartDelay(players);
                    break;
                case 28:
                    processPlayer = false;
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'End delay' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 30:
                    processPlayer = false;
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    // A result code is stored without an action type, so no GarbetoAction exists,
                    // and GarbetoActionResultType falls back to this stored code.
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.EndOfPeriod;
                    break;
                case 32:
                    processPlayer = false;
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    // Kick-off records only the start move. _action is cleared explicitly because
                    // no action type is chosen and createActionForEvent would not replace an
                    // earlier action.
                    _garbetoStartMoveType = (int)GarbetoMove.EInitMoveType.KickOff;
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
                    _action = null;
                    break;
                case 34:
                    processPlayer = false;
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 37:
                    processPlayer = false;
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Collection end' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;

                case 38://	Start lineup for team
                    // These cases only raise the warning below; the processing category is left
                    // unchanged.
                    unhandledEventTypeWarning = true;
                    break;
                case 39://	Substitution
                    unhandledEventTypeWarning = true;
                    break;
                case 40:
                    // Formation change turns off the player check but sets no category.
                    processPlayer = false;
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Formation change' event type is ignored, Event.id:{0}", Id));
                    unhandledEventTypeWarning = false;
                    break;
                case 41:
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionType = new GkClearanceInPenaltyArea();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
                    break;
                case 42:
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionType = new Control();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
                    break;
                case 43:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Deleted' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 44:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Aerial' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 45:
                    _eventToActionProcessingType = EEventToActionType.Combined;
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Bad;
                    _garbetoActionType = new Dribble();
                    break;
                case 46:
                    processPlayer = false;
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Postponed' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 47:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Rescinded card' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 48:
                    processPlayer = false;
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Provisional lineup' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 49:
                    _eventToActionProcessingType = EEventToActionType.Simple;
                    _garbetoActionType = new ShortClearance();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.LostOrRecovery;
                    break;
                case 50:
                    _eventToActionProcessingType = EEventToActionType.Combined;
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Bad;
                    _garbetoActionType = new Dribble();
                    break;
                case 51:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Error' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 52:
                    // Marks the event as ending an action with a goalkeeper catch.
                    _eventToActionProcessingType = EEventToActionType.ActionEnd;
                    _garbetoActionType = new ShortClearance();
                    _garbetoActionResultCode = (int)GarbetoAction.EActionResult.GoalkeeperCatch;
                    break;
                case 53:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Cross not claimed' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 54://	Throw-in taken
                    unhandledEventTypeWarning = true;
                    break;
                case 55:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Offside provoked' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 56:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Shield ball out of play' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 57:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Foul throw in' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                case 58:
                    // Shot faced is only kept in period 5, where the final step below switches it
                    // to DedicatedTable.
                    if (PeriodId != 5) {
                        _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Shot faced' during normal game is ignored, Event.id:{0}", Id));
                        _eventToActionProcessingType = EEventToActionType.None;
                    } else unhandledEventTypeWarning = false;
                    break;
                case 59:
                    _logger.Info(string.Format("[EVENT TYPE IGNORED] 'Keeper sweeper' event type is ignored, Event.id:{0}", Id));
                    _eventToActionProcessingType = EEventToActionType.None;
                    break;
                default:
                    unhandledEventTypeWarning = true;
                    break;
            }

            // Raised for types 38, 39 and 54 and for any type with no case.
            if (unhandledEventTypeWarning) _logger.Warn(string.Format("[EVENT TYPE NOT HANDLED] type_id:{0} Event.id:{1}", TypeId, Id));

            // Events that produce output and need a player are dropped when none was resolved.
            // createActionForEvent tests only the action type, so an action can still be built for
            // a dropped event.
            if (_eventToActionProcessingType != EEventToActionType.None && processPlayer) {
                if (Player == null) {
                    _logger.Error(string.Format("[PLAYER ERROR] event id {0} has player id {1} which is not in the formation, the event will be ignored", Id, PlayerId));
                    _eventToActionProcessingType = EEventToActionType.None;
                }
            }

            createActionForEvent();

            // Period 5 overrides whatever category was chosen above, None included.
            if (PeriodId == 5)
                _eventToActionProcessingType = EEventToActionType.DedicatedTable;
        }

        /// <summary>
        /// Builds a GarbetoAction only when an action type was chosen, copying the team code,
        /// result, converted direction, period time and corporal characteristic.
        /// </summary>
        private void createActionForEvent() {
            if (_garbetoActionType != null) {

                // action table variables
                _action = new GarbetoAction();
                _action.TeamCode = _garbetoTeamCode;
                _action.Result = _garbetoActionResultCode;
                _action.Direction = Pitch.GetGarbetoDirection(Direction);
                _action.Minute = PeriodMinute;
                _action.Second = PeriodSecond;
                _action.Period = PeriodId;
                _action.CorporalCharacteristic = _garbetoCorporaCharacteristic;

                //Player variables
                if (_player != null) {
                    // Shirt number and goalkeeper flag are filled only when a player was resolved.
                    _action.PlayerShirtNumber = _player.ShirtNumber;
                    _action.IsGoalkeeper = _player.IsGoalkeeper;
                }

                ProcessCoordinates();
                ProcessTargetZone();

                // Qualifier 28 forces ShotMoveType to 5; otherwise it keeps the GarbetoAction
                // default.
                if (HasQualifier(28))
                    _action.ShotMoveType = 5;

                _action.ActionType = _garbetoActionType;
            }
        }

        /// <summary>
        /// Start coordinates are converted through Pitch using Direction. CoordinatesDefined is set
        /// to 1 whether or not end coordinates exist.
        /// </summary>
        private void ProcessCoordinates() {
            _action.X = Pitch.GetGarbetoXCoordinate(X, Direction);
            _action.Y = Pitch.GetGarbetoYCoordinate(Y, Direction);
            _action.CoordinatesDefined = 1;
            if (HasEndCoordinates) {
                _action.ResultX = Pitch.GetGarbetoXCoordinate(EndX, Direction);
                _action.ResultY = Pitch.GetGarbetoYCoordinate(EndY, Direction);
            }

            // For a goal, GoalX and GoalY come from the goal mouth Y and Z. For other events GoalX
            // is set the same way, and ResultY is overwritten with the goal mouth Y converted as a
            // pitch coordinate, replacing the value taken from EndY.
            if (HasGoalMouthCoordinates) {
                if (TypeId == EEventType.Goal) { // Goal
                    _action.GoalX = Pitch.Attempt.GetGoalX(GoalMouthY);
                    _action.GoalY = Pitch.Attempt.GetGoalY(GoalMouthZ);
                } else {
                    _action.GoalX = Pitch.Attempt.GetGoalX(GoalMouthY);
                    _action.ResultY = Pitch.GetGarbetoYCoordinate(GoalMouthY, Direction);
                }
            }
        }

        /// <summary>
        /// Goal mouth data takes priority. Otherwise a zone is derived only when the ball ends out
        /// over the attacking goal line, using EndY with a height of 0.
        /// </summary>
        private void ProcessTargetZone() {
            if (HasGoalMouthCoordinates) {
                _action.TargetZone = Pitch.GetTargetZone(GoalMouthY, GoalMouthZ);
            } else if (HasEndCoordinates && Pitch.GetOutZone(EndX, EndY) == Pitch.EOutZone.OverAttackingGoalLine) {
                _action.TargetZone = Pitch.GetTargetZone(EndY, 0);
            }
        }

        private void ProcessClaim() {
            // A successful claim ends the action as a goalkeeper catch.
            if (Outcome) {
                _eventToActionProcessingType = EEventToActionType.ActionEnd;
                _garbetoActionType = new GkClearanceInPenaltyArea();
                _garbetoActionResultCode = (int)GarbetoAction.EActionResult.GoalkeeperCatch;
            } else {
                _eventToActionProcessingType = EEventToActionType.Simple;
                _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Bad;
                // ProcessClearance calls ProcessOutcome, and Outcome is false here, so the result
                // stays Bad.
                ProcessClearance();
            }
        }

        private void ProcessStartDelay(Players players) {
            // Both qualifiers are required. The value of 53 is parsed as the player id, and a
            // value that does not parse only logs an error, leaving Player as it was.
            if (HasQualifier(41) && HasQualifier(53)) {
                int playerId = 0;
                if (Int32.TryParse(GetQualifierValue(53), out playerId)) {
                    SetPlayer(players, playerId);
                } else _logger.Error(string.Format("Wrong Injuried Player Id attribute for event id:{0}", Id));
            }
        }

        /// <summary>
        /// The flags are reset first, so events without end coordinates report false for both end
        /// checks.
        /// </summary>
        private void ProcessZones() {
            _endsInPenaltyArea = false;
            _startsInEndLine = false;
            _endsInEndLine = false;
            _startsInEndLine = Pitch.InEndLineZone(X);
            if (HasEndCoordinates) {
                _endsInPenaltyArea = Pitch.InAttackingPenaltyArea(EndX, EndY);
                _endsInEndLine = Pitch.InEndLineZone(EndX);
            }

            // _endZone stays None without end coordinates, so none of the side-to-middle or
            // side-to-side pass tests in ProcessPass can match.
            _startZone = Pitch.GetHBand(Y);
            _endZone = Pitch.EFieldHBand.None;
            if (HasEndCoordinates)
                _endZone = Pitch.GetHBand(EndY);
        }

        /// <summary>
        /// The qualifier chain is order-sensitive and the first match wins. For example, a pass
        /// carrying both 107 and 2 becomes a throw-in, not a plain cross.
        /// </summary>
        private void ProcessPass() {
            _eventToActionProcessingType = EEventToActionType.Simple;

            if (HasEndCoordinates) {
                // The result code follows Outcome for every pass with end coordinates.
                ProcessOutcome();

                // Set-piece passes record the start move and are classed as a cross only when the
                // ball ends in the attacking penalty area.
                if (HasQualifier(107)) {// Throw-In
                    _garbetoStartMoveType = (int)GarbetoMove.EInitMoveType.ThrowIn;
                    if (HasEndCoordinates && Pitch.InAttackingPenaltyArea(EndX,EndY)){
                        _garbetoActionType = new CrossToPenaltyArea();
                    }else{
                        _garbetoActionType =  new NormalPass();
                    }
                } else if (HasQualifier(6)) {
                    _garbetoStartMoveType = (int)GarbetoMove.EInitMoveType.CornerKick;
                    if (HasEndCoordinates && Pitch.InAttackingPenaltyArea(EndX,EndY)){
                        _garbetoActionType = new CrossToPenaltyArea();
                    }else{
                        _garbetoActionType =  new NormalPass();
                    }
                } else if (HasQualifier(5)) {
                    _garbetoStartMoveType = (int)GarbetoMove.EInitMoveType.FreeKick;
                    if (HasEndCoordinates && Pitch.InAttackingPenaltyArea(EndX,EndY)){
                        _garbetoActionType = new CrossToPenaltyArea();
                    }else{
                        _garbetoActionType =  new NormalPass();
                    }
                } else if (HasQualifier(2))
                    // Cross
                    _garbetoActionType = new CrossToPenaltyArea();
                else if (HasQualifier(124)) { // goal kick
                    _garbetoStartMoveType = (int)GarbetoMove.EInitMoveType.GoalKick;
                    // Pitch decides from EndX alone whether a goal kick counts as long.
                    if (Pitch.IsLongGoalKick(EndX))
                        _garbetoActionType = new LongGoalKick();
                    else
                        _garbetoActionType = new ShortGoalKick();
                } else if (HasQualifier(199)/*GK kick from hands*/)
                    _garbetoActionType = new GkKickFromHands();
                else if (HasQualifier(123)) {// GK throw
                    _garbetoActionType = new GoalkeeperThrow();
                    // Overrides the corporal characteristic computed from qualifiers earlier in
                    // ProcessGarbetoInfo.
                    _garbetoCorporaCharacteristic = 6;
                } else if (_endsInEndLine && _startsInEndLine)
                    _garbetoActionType = new PassFromEndline();
                else if (HasQualifier(4))
                    _garbetoActionType = new LongPassBehindOppositeDefence();
                else if (_startZone == Pitch.EFieldHBand.Middle && (_endZone == Pitch.EFieldHBand.LeftSide || _endZone == Pitch.EFieldHBand.RightSide))
                    _garbetoActionType = new PassMiddleToSide();
                else if (HasQualifier(157))
                    _garbetoActionType = new PassInDepth();
                else if ((_startZone == Pitch.EFieldHBand.LeftSide || _startZone == Pitch.EFieldHBand.RightSide) && _endZone == Pitch.EFieldHBand.Middle)
                    _garbetoActionType = new PassSideToMiddle();
                else if ((_startZone == Pitch.EFieldHBand.RightSide && _endZone == Pitch.EFieldHBand.LeftSide) || (_startZone == Pitch.EFieldHBand.LeftSide && _endZone == Pitch.EFieldHBand.RightSide))
                    _garbetoActionType= new PassSideToSide();
                else
                    _garbetoActionType = new NormalPass();
            } else {
                // Passes without an end point are dropped and no pass action type is chosen.
                _logger.Warn("[Incomplete pass] Pass has no end coordinate so it is set to none.");
                _eventToActionProcessingType = EEventToActionType.None;
            }
        }

        private void ProcessOutcome() {
            if (Outcome)
                _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
            else
                _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Bad;
        }

        /// <summary>
        /// Qualifier 101 only counts for a player whose Position is not 1. Players with Position 1
        /// get a goalkeeper clearance. All others are split by the length class of _lenght.
        /// </summary>
        private void ProcessClearance() {
            ProcessOutcome();
            if (HasQualifier(101) && Player != null && Player.Position != 1)
                _garbetoActionType = new CleranceInGoalLine();
            else if (Player != null && Player.Position == 1) {
                if (Pitch.InDefendingPenaltyArea(X, Y))
                    _garbetoActionType = new GkClearanceInPenaltyArea();
                else
                    _garbetoActionType = new GkClearanceInPenaltyArea();
            } else if (Pitch.GetClearanceLenghtType(_lenght) == Pitch.ELenghtType.Long)
                _garbetoActionType = new LongClearance();
            else
                _garbetoActionType = new ShortClearance();
        }

        //returns if player should be processed
        private bool ProcessFreeKick() {
            bool processPlayer = true;
            // Free kicks always produce a combined SameAsResult action with an Ok result.
            _eventToActionProcessingType = EEventToActionType.Combined;
            _garbetoActionResultCode = (int)GarbetoAction.EActionResult.Ok;
            _garbetoActionType = new SameAsResult();
            // When qualifier 10 is present with a successful outcome, the player check is skipped.
            if (HasQualifier(10) && Outcome) { // free kick - foul won
                processPlayer = false;
            }
            return processPlayer;
        }

        /// <summary>
        /// -1 means not set. The start move is reset on each run, but the result code is not.
        /// </summary>
        private int _garbetoActionResultCode = -1;
        private int _garbetoStartMoveType = -1;
        private int _garbetoCorporaCharacteristic = -1;

        public GarbetoAction Action {
            get { return _action; }
        }

        public Player Player {
            get { return _player; }
            set { _player = value;}
        }

        public float Lenght {
            get { return _lenght; }
        }

        /// <summary>
        /// Returns -1 when no action type was chosen.
        /// </summary>
        public int GarbetoActionCode {
            get {
                if (_garbetoActionType != null)
                    return _garbetoActionType.TypeId;

                return -1;
            }
        }

        public int GarbetoStartMoveType {
            get { return _garbetoStartMoveType; }
        }

        /// <summary>
        /// Returns None for dropped events. Otherwise the result is read from the built action when
        /// one exists, and from the stored code when it does not.
        /// </summary>
        public GarbetoAction.EActionEndType GarbetoActionResultType {
            get {
                if (_eventToActionProcessingType != EEventToActionType.None) {
                    if (_action == null)
                        return GarbetoAction.GetEndType(_garbetoActionResultCode);
                    return GarbetoAction.GetEndType(_action.Result);
                }
                return GarbetoAction.EActionEndType.None;
            }
        }

        /// <summary>
        /// Setting this does not change _action.Result, so once an action exists the new value has
        /// no effect on GarbetoActionResultType.
        /// </summary>
        public int GarbetoActionResultCode {
            get { return _garbetoActionResultCode; }
            set { _garbetoActionResultCode = value; }
        }

        /// <summary>
        /// Only stored here; ElvaNor itself never reads it.
        /// </summary>
        public bool Processed {
            get { return _processed; }
            set { _processed = value; }
        }

        public EEventToActionType EventToActionProcessingType {
            get { return _eventToActionProcessingType; }
        }

        /// <summary>
        /// 1 for the home team, 2 for the away team, as set in ComputeAdditionalInfo.
        /// </summary>
        public int TeamCode {
            get { return _garbetoTeamCode; }
        }

        /// <summary>
        /// Start-to-end distance from Pitch.GetLenght, only assigned for events with end
        /// coordinates.
        /// </summary>
        private float _lenght;
        private Pitch.EFieldHBand _startZone;
        private Pitch.EFieldHBand _endZone;
        private bool _endsInPenaltyArea;
        private bool _startsInEndLine;
        private bool _endsInEndLine;
        private Player _player = null;
        private int _garbetoTeamCode ;
        private IActionType _garbetoActionType = null;
        private GarbetoAction _action = null;
        private bool _processed = false;
        /// <summary>
        /// Starts as None, the enum's zero value, until a switch case assigns it.
        /// </summary>
        private EEventToActionType _eventToActionProcessingType;

        /// <summary>
        /// The processing category that ProcessGarbetoInfo hands to callers; None marks an event
        /// that produces nothing.
        /// </summary>
        public enum EEventToActionType {
            None = 0,
            Simple = 1,
            Combined = 2,
            DedicatedTable = 3,
            ActionStart = 4,
            ActionEnd = 5,
            OutEvent = 6,
            DoNotProcess = 7
        }
    }
}
