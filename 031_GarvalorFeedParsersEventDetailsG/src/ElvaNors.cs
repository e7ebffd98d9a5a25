/*
 * Turns the parsed ElvaNor events of one match into an ordered list of GarbetoMove objects, each a
 * chain of GarbetoAction items, and fills side tables for cards, substitutions, special events and
 * penalty shoot-out kicks. While each event node is parsed, ProcessEventNode builds the players
 * from team setup events and enriches the other events. Refresh then calls ProcessEvents, which
 * walks the SoccerEvents linked list once and passes a single current move from one
 * ProcessElvaNorNode call to the next. Each event is routed by its EventToActionProcessingType: to
 * a dedicated table, to the last action's end coordinates, or into the move chain, where start,
 * action and end handling can all fire for the same event. Moves still unended after the walk are
 * dropped, and each ended move gets the opposing goalkeeper's shirt number.
 */
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;


namespace Garvalor.Feed.Parsers.EventDetails.Garbeto
{
    /// <summary>
    /// Holds all per-match state. The fields are created once in the constructor or initialiser and
    /// are shared by every processing method, so a Refresh rebuilds _moves but appends to the other
    /// collections.
    /// </summary>
    public class ElvaNors : EventDetails<ElvaNor>
    {
        /// <summary>
        /// Player lookup keyed by player id. InitPlayers fills it and ComputeAdditionalInfo
        /// receives it. Offside processing reads it, and it answers the goalkeeper-at-time query
        /// made in ProcessEvents.
        /// </summary>
        private Players _players;
        /// <summary>
        /// Moves in chronological order. The last entry is normally the current move that
        /// ProcessElvaNorNode threads through its helpers.
        /// </summary>
        private GarbetoMoves _moves;
        /// <summary>
        /// Collects the moves that ProcessEvents finds unended, so they can be taken out of _moves
        /// after enumeration instead of during it.
        /// </summary>
        private GarbetoMoves _movesToRemove = new GarbetoMoves();

        private Team _homeTeam;
        private Team _awayTeam;

        /// <summary>
        /// Card records. AddCard is called from ProcessInDedicatedTable, either on its own or
        /// linked to the foul action that the card follows.
        /// </summary>
        private Cards _cards = new Cards();
        private Substitutions _substitutions = new Substitutions();
        private SpecialEvents _specialEvents = new SpecialEvents();
        private Penalties _penaltyKicks = new Penalties();

        /// <summary>
        /// The two Garbeto team ids and names are copied into the home and away Team objects, and
        /// the names are also given to _cards so card entries can carry team names.
        /// </summary>
        public ElvaNors(string filename, int garbetoHomeTeamId, string garbetoHomeTeamName, int garbetoAwayTeamId, String garbetoAwayTeamName)
            : base(filename)
        {
            _homeTeam = new Team();
            _homeTeam.GarbetoId = garbetoHomeTeamId;
            _homeTeam.GarbetoName = garbetoHomeTeamName;

            _cards.HomeTeamName = garbetoHomeTeamName;

            _awayTeam = new Team();
            _awayTeam.GarbetoId = garbetoAwayTeamId;
            _awayTeam.GarbetoName = garbetoAwayTeamName;

            _cards.AwayTeamName = garbetoAwayTeamName;

            // _players must exist before the NewGoalkeeper subscription below, because the handler
            // delegate is bound to this instance.
            _players = new Players();

            _moves = new GarbetoMoves();

            // When a substitution changes the goalkeeper, the Substitutions object raises
            // NewGoalkeeper and the Players object records it. GetTeamGoalkeeperAtTime in
            // ProcessEvents can then return the keeper on the pitch at a move's time rather than
            // only the starter.
            _substitutions.NewGoalkeeper += new Substitutions.NewGoalkeeperEventHandler(_players.NewGoalkeeper);
        }

        /// <summary>
        /// Returns the Garbeto team code corresponding to home/away team_ids
        /// </summary>
        /// <param name="team_id">The home/away team id returned by Garvalor</param>
        /// <returns>1=Home,2=Away</returns>
        public byte GetGarbetoTeamCode(int team_id)
        {
            // Only an exact match with HomeTeamId gives 1. Every other id, including one that
            // belongs to neither team, gives 2. For example, with HomeTeamId 43, an input of 43
            // returns 1 and an input of 7 returns 2.
            if (team_id == this.HomeTeamId)
            {
                return 1;
            }
            else
            {
                return 2;
            }
        }

        /// <summary>
        /// Refresh the data/events
        /// </summary>
        /// <returns>True if Refresh worked, False if not</returns>
        public override bool Refresh()
        {
            // The base call's return value is discarded, so this method reports true whenever
            // ProcessEvents completes without throwing.
            base.Refresh();

            ProcessEvents();
            return true;
        }

        /// <summary>
        /// Rebuilds the move list from scratch on each call. It clears _moves, feeds every event
        /// through ProcessElvaNorNode with the move returned by the previous call, and then
        /// post-processes the finished moves.
        /// </summary>
        private void ProcessEvents()
        {
            GarbetoMove currentMove = null;
            // Only _moves is cleared here. Cards, substitutions, special events, penalties and
            // _movesToRemove keep whatever earlier refreshes added.
            _moves.Clear();

            LinkedListNode<ElvaNor> eventNode = this.SoccerEvents.First;
            while (eventNode != null)
            {
                // The node is processed while it is still linked, because ProcessCombinedAction
                // reads eventNode.Previous to pair an event with the one before it.
                currentMove = ProcessElvaNorNode(eventNode, currentMove);

                // Next is read before a possible Remove, because a removed LinkedListNode is
                // detached and its Next no longer leads into the list.
                LinkedListNode<ElvaNor> eventNodeTemp = eventNode;
                ElvaNor cEvent = eventNode.Value;
                eventNode = eventNode.Next;

                // Events with no action mapping leave the list right after their own turn. As a
                // result, when a later event looks at its Previous node, it always finds the
                // nearest earlier event of another processing type.
                if (cEvent.EventToActionProcessingType == ElvaNor.EEventToActionType.None)
                {
                    this.SoccerEvents.Remove(eventNodeTemp);
                }
            }

            foreach (GarbetoMove move in _moves)
            {
                if (move.IsEnded)
                {
                    // The goalkeeper is taken from the team not in possession, at the move's
                    // period, minute and second. For example, a move with TeamInPossession 1 in
                    // period 2 at 67:12 looks up team 2's keeper at that time.
                    move.OppositeGoalkeeperShirtNumber = _players.GetTeamGoalkeeperAtTime(move.TeamInPossession == 1 ? 2 : 1, move.Period, move.Minute, move.Second).ShirtNumber;
                }
                else
                {
                    // A move that never reached an end is collected here rather than removed, so
                    // _moves is not changed while this foreach is enumerating it.
                    _movesToRemove.Add(move);
                }
            }

            // Removal happens only after the loop over _moves has finished. Each removed move is
            // logged with a warning.
            if (_movesToRemove.Count > 0)
            {
                foreach (GarbetoMove move in _movesToRemove)
                {
                    _moves.Remove(move);
                    _logger.Warn("[MOVE REMOVED] Move has not ended so it is removed.");
                }
            }

            #region debug log
            // The guard skips building the per-move dump unless debug logging is on. Moves are
            // numbered from 1 in list order.
            if (_logger.IsDebugEnabled)
            {
                int moveNumber = 1;

                _logger.Debug("**************");
                _logger.Debug("Number of moves:" + _moves.Count);
                foreach (GarbetoMove move in _moves)
                {
                    _logger.DebugFormat("Move {0}", moveNumber);
                    _logger.Debug(move);
                    moveNumber++;
                }
            }
            #endregion
        }



        /// <summary>
        /// Process an unprocessed event node converting it to an Action or dedicated table line and insert it into
        /// a coherent move object
        /// </summary>
        /// <param name="elvanorNode">The event node</param>
        /// <param name="currentMove">The current move available to which the action should be assigned to if possible</param>
        private GarbetoMove ProcessElvaNorNode(LinkedListNode<ElvaNor> elvanorNode, GarbetoMove currentMove)
        {
            // Handling runs in a fixed order. An event of type None, DedicatedTable or OutEvent
            // returns early. Any other event can, in the same call, start a move, add its action
            // and end the move, so the order of the regions below decides which move the action
            // lands in.
            ElvaNor currentEvent = elvanorNode.Value;

            if (_logger.IsDebugEnabled)
            {
                _logger.DebugFormat("Processing event_id:{0}, team_id:{1}", currentEvent.EventId, currentEvent.TeamId);
            }

            #region No action event
            // For a None event the current move passes through unchanged, and ProcessEvents
            // removes the event from the list afterwards.
            if (currentEvent.EventToActionProcessingType == ElvaNor.EEventToActionType.None)
            {
                if (currentEvent.EventToActionProcessingType != ElvaNor.EEventToActionType.DoNotProcess)
                    _logger.Warn("[EVENT NOT PROCESSED] " + currentEvent);

                return currentMove;
            }
            #endregion

            #region Dedicated table
            if (currentEvent.EventToActionProcessingType == ElvaNor.EEventToActionType.DedicatedTable)
            {
                // Cards, goalkeeper changes, substitutions, special events and shoot-out kicks
                // never become actions, so the move is returned unchanged.
                ProcessInDedicatedTable(currentEvent, currentMove);
                return currentMove;
            }
            #endregion

            #region Out Event
            if (currentEvent.EventToActionProcessingType == ElvaNor.EEventToActionType.OutEvent)
            {
                // Out events only adjust the end point of the move's last action, and they neither
                // start nor end a move.
                ProcessOutEvent(currentEvent , currentMove);
                return currentMove;
            }
            #endregion

            #region  start of move process
            // A value of -1 means the event does not start a move.
            if (currentEvent.GarbetoStartMoveType != -1)
            {

                //Process last move end
                if ((currentEvent.GarbetoStartMoveType == (int)GarbetoMove.EInitMoveType.Corner) ||
                    (currentEvent.GarbetoStartMoveType == (int)GarbetoMove.EInitMoveType.ThrowIn) ||
                    (currentEvent.GarbetoStartMoveType == (int)GarbetoMove.EInitMoveType.GoalKick))
                {
                    //Process end of previous move for out of play sequence
                    currentMove = ProcessEndOfMoveBeforeStart(currentMove, currentEvent.GarbetoStartMoveType);

                    // Corner, throw-in and goal kick always close the previous move with the
                    // matching out-of-play result first, and then always open a new move, even
                    // when the previous one is still open.
                    currentMove = ProcessStartOfMove(currentEvent, currentMove);
                }
                else
                {
                    // Any other start type opens a move only when there is none yet or the current
                    // one has ended. Otherwise the start is dropped and the event's action, if
                    // any, goes into the open move below.
                    if ((currentMove == null) || (currentMove.IsEnded))
                        currentMove = ProcessStartOfMove(currentEvent, currentMove);
                    else
                        _logger.Warn("[ACTION START] Ingoring start action event because current action is not ended");
                }

            }

            #endregion

            #region Action move

            //All the events with Action should be assigned to a move
            if (currentEvent.Action != null)
            {
                // ActionEnd events skip action handling but still reach the end-of-move region
                // below.
                if (currentEvent.EventToActionProcessingType != ElvaNor.EEventToActionType.ActionEnd)
                {
                    // When no move has started yet, the action is not recorded anywhere.
                    if (currentMove != null)
                    {
                        GarbetoAction currentAction = currentEvent.Action;

                        // Combined events are paired with the previous list node, so they take a
                        // separate path that sets Processed itself instead of marking the event
                        // here.
                        if (currentEvent.EventToActionProcessingType == ElvaNor.EEventToActionType.Combined)
                        {
                            ProcessCombinedAction(currentAction, ref currentMove, elvanorNode);
                        }
                        else
                        {
                            // Marked before processing. A later combined event that finds this as
                            // its previous node will refuse to pair with it.
                            currentEvent.Processed = true;

                            // In an empty move there is no earlier action to reconcile, so the
                            // action goes straight through ProcessSimpleAction, which then only
                            // has to check possession.
                            if (currentMove.Actions.Count == 0)
                            {
                                //we process the the action as a normal action in a move
                                ProcessSimpleAction(currentAction, ref currentMove, elvanorNode);

                                if (_logger.IsDebugEnabled)
                                    _logger.DebugFormat("Move {0}, team in possession: {1}", _moves.Count, currentMove.TeamInPossession.ToString());
                            }
                            else
                            {
                                // The move ended on an earlier event without a start event
                                // following it. A follow-on move is opened from the ended move's
                                // result, and the current action's team is forced to possession,
                                // whatever default that produced.
                                if (currentMove.IsEnded)
                                {
                                    GarbetoMove previousMove = currentMove;
                                    currentMove = ProcessStartOfMoveAfterEnd(currentMove);

                                    // Set the team in possession based on the current action
                                    currentMove.TeamInPossession = currentAction.TeamCode;

                                    // Add a fake pass to make the end of previous move consistent like this:
                                    // clearance won fk<action_on_keeper> -> pass fk:<releasing_goal_keeper>
                                    if (currentMove.MoveInitCode == (int)GarbetoMove.EInitMoveType.RecoveredBall && previousMove.LastAction.PlayerShirtNumber != currentAction.PlayerShirtNumber)
                                    {
                                        // This clone keeps the previous move's last player and
                                        // team, and it becomes the first action of the new
                                        // RecoveredBall move. Together these make the sequence
                                        // read as a clearance won followed by a pass from the same
                                        // player. It is only built when that player differs from
                                        // the one performing the current action.
                                        GarbetoAction fakePass = (GarbetoAction)previousMove.LastAction.Clone();
                                        fakePass.PlayerShirtNumber = previousMove.LastAction.PlayerShirtNumber;
                                        fakePass.TeamCode = previousMove.LastAction.TeamCode;
                                        fakePass.CorporalCharacteristic = 1; //User fake ball, the gk need to receive it
                                        fakePass.ActionType = new NormalPass();
                                        try
                                        {
                                            currentMove.AddAction(fakePass);

                                            _logger.Warn("[FAKE PASS] Fake pass created");
                                        }
                                        catch (InvalidOperationException ex)
                                        {
                                            _logger.Error(string.Format("error on adding action for event: {0}", currentEvent.ToString()), ex);
                                        }
                                    }

                                }

                                // ProcessSimpleAction and ProcessClearance throw
                                // InvalidOperationException for a missing action. That exception
                                // is logged here so that one bad event does not abort the whole
                                // refresh.
                                try
                                {
                                    //Clearance don't take account of previous action
                                    if (!currentAction.ActionType.IsClearance)
                                    {
                                        ProcessSimpleAction(currentAction, ref currentMove, elvanorNode);
                                    }
                                    else
                                    {
                                        // Clearances go through ProcessClearance, which decides
                                        // whether they become a pass, a won clearance or a new
                                        // move, without the previous-action rules of
                                        // ProcessSimpleAction.
                                        ProcessClearance(currentAction, ref currentMove, elvanorNode);
                                    }
                                }
                                catch (InvalidOperationException ex)
                                {
                                    _logger.Error(string.Format("error on adding action for event: {0}", currentEvent.ToString()), ex);
                                }
                            }

                        }

                    }
                }
            }


            #endregion

            #region end of move 
            // The end region is reached after any action handling above, so it ends the move that
            // now holds this event's action. That move may be a follow-on opened in this same
            // call.
            if (currentEvent.GarbetoActionResultType == GarbetoAction.EActionEndType.EndMove)
            {
                currentEvent.Processed = true;

                //Probably a very bad source code but for the time being it is thinked good enough to
                //meet ValleRen purpose
                if (currentMove != null && currentEvent.Action != null && currentEvent.Action.Result == (int)GarbetoMove.EMoveEndType.Recovery)
                {
                    // A recovery by the team already in possession is not treated as an end. The
                    // move is returned open and an error is logged.
                    if (currentEvent.Action.TeamCode == currentMove.TeamInPossession)
                    {
                        _logger.Error("We shouldn't fall here");
                        return currentMove;
                    }
                }

                //Set the shot to out and the clearance to team in possession
                if ((currentEvent.GarbetoActionResultCode == (int)GarbetoMove.EMoveEndType.SaveShot) && (currentMove != null) && (currentMove.LastAction != null)
                    && (currentMove.LastAction.ActionType.IsShot) && (currentMove.LastAction.TargetZone > 6))
                {
                    // The shot is rewritten as a miss with no target zone. The saving team's
                    // clearance is appended, the move ends as a Recovery, and a RecoveredBall move
                    // for the event's team starts at once. This path returns early, so
                    // ProcessEndOfMove is not called for this event.
                    currentMove.LastAction.TargetZone = 0;
                    currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;
                    GarbetoAction clearance = CreateClearance(currentEvent);
                    currentMove.AddAction(clearance);
                    currentMove.EndMove((int)GarbetoMove.EMoveEndType.Recovery);
                    currentMove = ProcessStartOfMoveAfterEnd(currentMove);
                    // Set the team in possession based on the current action
                    currentMove.TeamInPossession = currentEvent.TeamCode;

                    return currentMove;
                }

                // Normal ending: ProcessEndOfMove applies the event's result code, and it may swap
                // in the previous move when the current one is empty.
                currentMove = ProcessEndOfMove(currentEvent, currentMove);

                // After a saved shot the next move is opened immediately as a goalkeeper kick,
                // owned by the event's team, so the keeper's following actions have a move to
                // join.
                if (currentMove != null && currentMove.Result == (int)GarbetoMove.EMoveEndType.SaveShot)
                {
                    currentMove = ProcessStartOfMoveAfterEnd(currentMove);
                    // Set the team in possession based on the current action
                    currentMove.TeamInPossession = currentEvent.TeamCode;
                }

                return currentMove;
            }
            #endregion

            return currentMove;
        }

        /// <summary>
        /// Needs a non-null current move, because LastAction is read from it without a check. Only
        /// the result coordinates of an existing action change, and nothing is added or ended.
        /// </summary>
        private void ProcessOutEvent(ElvaNor currentEvent, GarbetoMove currentMove)
        {
            GarbetoAction lastAction = currentMove.LastAction;
            if (lastAction != null)
            {
                // The end point is moved to where the out event happened, but only when the out
                // event's team made the last action and that action did not end in a goal or a
                // disallowed goal.
                if (lastAction.TeamCode == currentEvent.TeamCode &&
                    lastAction.Result != (int)GarbetoMove.EMoveEndType.Goal && lastAction.Result != (int)GarbetoMove.EMoveEndType.GoalDisallowed)
                {
                    // Feed X and Y are converted through Pitch using the event's Direction, so
                    // both teams' coordinates end up in the same Garbeto orientation.
                    lastAction.ResultX = Pitch.GetGarbetoXCoordinate(currentEvent.X, currentEvent.Direction);
                    lastAction.ResultY = Pitch.GetGarbetoYCoordinate(currentEvent.Y, currentEvent.Direction);
                }
            }
        }

        /// <summary>
        /// The checks below are independent ifs, so one event can reach more than one table. The
        /// shoot-out branch does not set eventWasProcessed, so the final error depends only on the
        /// TypeId checks.
        /// </summary>
        private void ProcessInDedicatedTable(ElvaNor currentEvent, GarbetoMove currentMove)
        {
            bool eventWasProcessed = false;

            if (currentEvent.PeriodId == (int)GarbetoMove.EPeriodType.Penalties)
            {
                _penaltyKicks.ProcessPenaltyEvent(currentEvent);
            }

            if (currentEvent.TypeId == (int)ElvaNor.ETypeId.EndCaution)
            {
                // Reads LastAction from the current move, so a current move must exist by the time
                // a caution is handled.
                if (currentMove.LastAction != null)
                {
                    //Distinguish foul and cards in fouls
                    if (currentMove.LastAction.Result == (int)GarbetoMove.EMoveEndType.FoulRedCard ||
                        currentMove.LastAction.Result == (int)GarbetoMove.EMoveEndType.Foul ||
                        currentMove.LastAction.Result == (int)GarbetoMove.EMoveEndType.RedCardPenalty ||
                        currentMove.LastAction.Result == (int)GarbetoMove.EMoveEndType.FoulPenalty)
                    {
                        _cards.AddCard(currentEvent, currentMove.LastAction);
                    }
                    else
                    {
                        _cards.AddCard(currentEvent);
                    }
                }
                else
                {
                    _cards.AddCard(currentEvent);
                }

                eventWasProcessed = true;
            }

            // Goalkeeper changes are stored in _players. GetTeamGoalkeeperAtTime consults _players
            // when ProcessEvents computes each move's opposing keeper.
            if (currentEvent.TypeId == (int)ElvaNor.ETypeId.PlayerBecomesGoalkeeper)
            {
                _players.ProcessPlayerBecomesGoalkeeper(currentEvent);
                eventWasProcessed = true;
            }

            if (currentEvent.TypeId == (int)ElvaNor.ETypeId.SubstitutionOn ||
                currentEvent.TypeId == (int)ElvaNor.ETypeId.SubstitutionOff)
            {
                _substitutions.ProcessSubstitutionEvent(currentEvent);
                eventWasProcessed = true;
            }

            if (currentEvent.TypeId == (int)ElvaNor.ETypeId.SpecialEvent)
            {
                _specialEvents.AddSpecialEvent(currentEvent);
                eventWasProcessed = true;
            }

            if (!eventWasProcessed)
            {
                _logger.ErrorFormat("[DEDICATED TABLE] processing of event type:{0} (id:{1}) is not implemented", currentEvent.TypeId, currentEvent.Id);
            }
        }
            
        /// <summary>
        /// Pairs this event with the node just before it, which is the nearest earlier event that
        /// was not dropped as type None. The pair is turned into actions by the handler chosen from
        /// the two type ids and outcomes. The handlers may replace currentMove, which is why it is
        /// passed by ref.
        /// </summary>
        private void ProcessCombinedAction(GarbetoAction currentAction, ref GarbetoMove currentMove, LinkedListNode<ElvaNor> eventNode)
        {
            bool alreadyProcessed = false;

            ElvaNor resultEvent = eventNode.Value;
            ElvaNor previousEvent = eventNode.Previous.Value;

            // An earlier event already used on its own or in another pair cannot be paired again.
            if (previousEvent.Processed)
            {
                if (_logger.IsDebugEnabled)
                    _logger.Debug("Previous event has already been processed, cannot be combined with current");
                return;
            }

            //Two events or more must belong to different teams
            if (resultEvent.TeamId == previousEvent.TeamId)
            {
                _logger.ErrorFormat("Cannot process combined action with 2 events of the same team event ids current {0} and  previous{1}", resultEvent.Id, previousEvent.Id);
                _logger.Warn(string.Format("Event id:{0} is ignored because not matching with following combined event",
                    previousEvent.Id));

                return;
            }

            // Handlers append to the move, so an ended move is first replaced by its follow-on
            // move.
            if (currentMove.IsEnded)
                currentMove = ProcessStartOfMoveAfterEnd(currentMove);

            // Save and saved-shot pairs can arrive in either order. Both orders call
            // ProcessAttemptSaved_Save with the attempt first and the save second.
            if (resultEvent.TypeId == (int)(ElvaNor.ETypeId.SavedShot) && previousEvent.TypeId == (int)(ElvaNor.ETypeId.Save))
            {
                alreadyProcessed = ProcessAttemptSaved_Save(resultEvent, previousEvent, ref currentMove);
            }

            if (resultEvent.TypeId == (int)(ElvaNor.ETypeId.Save) && previousEvent.TypeId == (int)(ElvaNor.ETypeId.SavedShot))
            {
                alreadyProcessed = ProcessAttemptSaved_Save(previousEvent, resultEvent, ref currentMove);
            }

            // A free kick pair needs one won and one lost outcome. The won event is passed first,
            // so a lost current event with a won previous event is swapped.
            if (resultEvent.TypeId == (int)(ElvaNor.ETypeId.FreeKick) && resultEvent.TypeId == previousEvent.TypeId)
            {
                if (resultEvent.Outcome == previousEvent.Outcome)
                {
                    _logger.ErrorFormat("Cannot process the free kick as outcomes are the same event id: {0} and {1}",
                        previousEvent.Id, resultEvent.Id);
                }
                else
                {
                    if (resultEvent.Outcome)
                        alreadyProcessed = ProcessFreeKick(resultEvent, previousEvent, currentMove);
                    else
                        alreadyProcessed = ProcessFreeKick(previousEvent, resultEvent, currentMove);
                }
            }

            // Several type checks below can match the same pair, for example Challenge after a won
            // TakeOn here and TakeOn after Challenge further down. Each match overwrites
            // alreadyProcessed, so the last matching branch decides the final flag.
            if (resultEvent.TypeId == (int)(ElvaNor.ETypeId.Challenge) && previousEvent.TypeId == (int)(ElvaNor.ETypeId.TakeOn) && previousEvent.Outcome)
            {
                alreadyProcessed = ProcessTakeOnWon_Challenge(previousEvent, resultEvent, currentMove);
            }

            // A TakeOn as the current event is split by its own outcome. A won take-on pairs only
            // with a Challenge, and a lost take-on pairs only with a Tackle, whose outcome then
            // picks the handler.
            if (resultEvent.TypeId == (int)(ElvaNor.ETypeId.TakeOn))
            {
                if (eventNode.Value.Outcome)
                {
                    switch (previousEvent.TypeId)
                    {
                        case (int)(ElvaNor.ETypeId.Challenge):
                            alreadyProcessed = ProcessTakeOnWon_Challenge(resultEvent, previousEvent, currentMove);
                            break;
                        default:
                            _logger.ErrorFormat("Unhanlded TakeOn Won + [eventype:{0}]", previousEvent.TypeId);
                            break;
                    }
                }
                else
                {
                    switch (previousEvent.TypeId)
                    {
                        case (int)(ElvaNor.ETypeId.Tackle):
                            if (previousEvent.Outcome)
                                alreadyProcessed = ProcessTackleWon_TakeOnLost(previousEvent, resultEvent, ref currentMove);
                            else
                                alreadyProcessed = ProcessTackleLost_TakeOnLost(previousEvent, resultEvent, currentMove);
                            break;
                        default:
                            _logger.ErrorFormat("Unhanlded TakeOn Lost + [eventype:{0}]", previousEvent.TypeId);
                            break;
                    }
                }
            }

            // Mirrors the TakeOn case with Tackle as the current event. For example, a won tackle
            // after a lost take-on goes to ProcessTackleWon_TakeOnLost with the tackle first. A
            // won tackle after a Dispossessed event goes to ProcessTackleWon_Dispossessed.
            if (resultEvent.TypeId == (int)(ElvaNor.ETypeId.Tackle))
            {
                if (resultEvent.Outcome)
                {
                    switch (previousEvent.TypeId)
                    {
                        case (int)(ElvaNor.ETypeId.TakeOn):
                            if (previousEvent.Outcome)
                                _logger.Error("Unhanlded Tackle Won + TakeOn Won");
                            else
                                alreadyProcessed = ProcessTackleWon_TakeOnLost(resultEvent, previousEvent, ref currentMove);
                            break;
                        case (int)(ElvaNor.ETypeId.DispossessedTheOtherPlayer):
                            alreadyProcessed = ProcessTackleWon_Dispossessed(resultEvent, previousEvent, ref currentMove);
                            break;
                        default:
                            _logger.ErrorFormat("Unhanlded Tackle Won + [eventype:{0}]", previousEvent.TypeId);
                            break;
                    }
                }
                else
                {
                    switch (previousEvent.TypeId)
                    {
                        case (int)(ElvaNor.ETypeId.TakeOn):
                            if (previousEvent.Outcome)
                                _logger.Error("Unhanlded Tackle lost + TakeOn won");
                            else
                                alreadyProcessed = ProcessTackleLost_TakeOnLost(resultEvent, previousEvent, currentMove);
                            break;
                        case (int)(ElvaNor.ETypeId.DispossessedTheOtherPlayer):
                            alreadyProcessed = ProcessTackleLost_Dispossessed(resultEvent, previousEvent, currentMove);
                            break;
                        default:
                            _logger.ErrorFormat("Unhanlded Tackle Won + [eventype:{0}]", previousEvent.TypeId);
                            break;
                    }
                }
            }

            // Dispossessed pairs only with a preceding Tackle, and the tackle's outcome chooses
            // between the won and lost handlers.
            if (resultEvent.TypeId == (int)(ElvaNor.ETypeId.DispossessedTheOtherPlayer))
            {
                switch (previousEvent.TypeId)
                {
                    case (int)(ElvaNor.ETypeId.Tackle):
                        if (previousEvent.Outcome)
                            alreadyProcessed = ProcessTackleWon_Dispossessed(previousEvent, resultEvent, ref currentMove);
                        else
                            alreadyProcessed = ProcessTackleLost_Dispossessed(previousEvent, resultEvent, currentMove);
                        break;
                    default:
                        _logger.ErrorFormat("Unhanlded Dispossessed + [eventype:{0}]", previousEvent.TypeId);
                        break;
                }
            }
            // Both events share the handler's verdict. An unmatched or refused pair leaves both
            // unprocessed, so a following combined event may still pair with the current one.
            resultEvent.Processed = alreadyProcessed;
            previousEvent.Processed = alreadyProcessed;

            if (!alreadyProcessed)
                _logger.Error("Cannot process event: " + eventNode.Value);
        }

        /// <summary>
        /// Always reports the pair as processed. The first element of the list from
        /// CreateShotActions is the shot action, and the whole list is appended to whatever move is
        /// current after the possession fix below.
        /// </summary>
        private bool ProcessAttemptSaved_Save(ElvaNor attemptSavedEvent,  ElvaNor saveEvent, ref GarbetoMove currentMove)
        {
            bool alreadyProcessed = true;

            var newActions = Utils.Attempt.CreateShotActions(attemptSavedEvent, saveEvent, currentMove.LastAction, currentMove);
            GarbetoAction shotAction = newActions[0];

            if (currentMove.LastAction != null)
            {
                // The shot comes from the team not in possession while the move's last action is
                // already that team's. That last action is recast as a won short clearance, the
                // move ends as a Recovery, and a follow-on move holds the shot.
                if (shotAction.TeamCode != currentMove.TeamInPossession && currentMove.LastAction.TeamCode == shotAction.TeamCode)
                {
                    //The pass was not received becaused the goalkeeper/defender
                    //// took that time to get a clear and succesfull shoot.
                    //We added a clearance, no a pass because the rules need the previous action be ended with a proactive result

                    currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
                    // Captured before the move is replaced, because afterwards
                    // currentMove.LastAction refers to the new move rather than this clearance.
                    GarbetoAction lastAction = currentMove.LastAction;
                    lastAction.ActionType = new ShortClearance();
                    currentMove.EndMove((int)GarbetoMove.EMoveEndType.Recovery);
                    currentMove = ProcessStartOfMoveAfterEnd(currentMove);

                    // A clone of the clearer becomes a pass at the start of the new move only when
                    // a different player shoots. In that case ShotMoveType is 1; when the clearer
                    // shoots, it is 2.
                    if (shotAction.PlayerShirtNumber != lastAction.PlayerShirtNumber)
                    {
                        // Add a fake pass to be compliant with the rules because of having a clearance won as previous action
                        GarbetoAction fakePass = (GarbetoAction)lastAction.Clone();
                        fakePass.ActionType = new NormalPass();
                        fakePass.Result = (int)GarbetoMove.EMoveEndType.Clearance;

                        currentMove.AddAction(fakePass);

                        _logger.Warn("[FAKE PASS] Fake pass created");

                        shotAction.ShotMoveType = 1;
                    }
                    else
                    {
                        shotAction.ShotMoveType = 2;
                    }
                }

            }

            foreach (GarbetoAction action in newActions)
                currentMove.AddAction(action);

            return alreadyProcessed;
        }

        /// <summary>
        /// Returns true only when the dispossessed player's team holds possession. The pair then
        /// becomes a failed dribble followed by a failed short clearance. Otherwise nothing is
        /// added.
        /// </summary>
        private bool ProcessTackleLost_Dispossessed(ElvaNor tackleLost, ElvaNor dispossessed, GarbetoMove currentMove)
        {
            bool alreadyProcessed;
            if (currentMove.TeamInPossession == dispossessed.Action.TeamCode)
            {
                combineBadDribble_BadClearance(dispossessed, tackleLost, currentMove);
                alreadyProcessed = true;
            }
            else
            {
                alreadyProcessed = false;
                _logger.Info("[IGNORED] Dispossessed & Tackle lost, Tackle lost for team in possession");
            }

            return alreadyProcessed;
        }

        /// <summary>
        /// Same rule as the dispossessed case: the pair is used only when the player who lost the
        /// take-on is on the team in possession, and it adds a failed dribble and a failed
        /// clearance.
        /// </summary>
        private bool ProcessTackleLost_TakeOnLost(ElvaNor tackleLost, ElvaNor takeOnLost, GarbetoMove currentMove)
        {
            bool alreadyProcessed;
            if (currentMove.TeamInPossession == takeOnLost.Action.TeamCode)
            {
                combineBadDribble_BadClearance(takeOnLost, tackleLost, currentMove);
                alreadyProcessed = true;
            }
            else
            {
                alreadyProcessed = false;
                _logger.Info("[IGNORED] TakeOn Lost & Tackle lost, Tackle lost for team in possession");
            }

            return alreadyProcessed;

        }

        /// <summary>
        /// Has three outcomes. If the player who lost the take-on is in possession, the move ends
        /// in a recovery. If instead the last action was by that player's team, that action becomes
        /// a won clearance and a follow-on move first. Otherwise the tackler's team had the ball,
        /// and the tackle is recorded as a successful dribble.
        /// </summary>
        private bool ProcessTackleWon_TakeOnLost(ElvaNor tackleWon, ElvaNor takeOnLost, ref GarbetoMove currentMove)
        {
            bool alreadyProcessed;
            if (currentMove.TeamInPossession == takeOnLost.Action.TeamCode)
            {
                combineBadDribble_Recovery(takeOnLost, tackleWon, currentMove);
                alreadyProcessed = true;
            }
            else if (currentMove.Actions.Count > 0 && currentMove.LastAction.TeamCode == takeOnLost.Action.TeamCode)
            {
                currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
                // Held so its shirt number and a clone stay reachable after currentMove is
                // replaced below.
                var lastAction = currentMove.LastAction;

                lastAction.ActionType = new ShortClearance();
                currentMove.EndMove((int)GarbetoMove.EMoveEndType.Recovery);
                currentMove = ProcessStartOfMoveAfterEnd(currentMove);

                if (takeOnLost.Action.PlayerShirtNumber != lastAction.PlayerShirtNumber)
                {
                    // Add a fake pass to be compliant with the rules because of having a clearance won as previous action
                    GarbetoAction fakePass = (GarbetoAction)lastAction.Clone();
                    fakePass.ActionType = new NormalPass();
                    fakePass.Result = (int)GarbetoMove.EMoveEndType.Clearance;

                    currentMove.AddAction(fakePass);

                    _logger.Warn("[FAKE PASS] Fake pass created");
                }

                combineBadDribble_Recovery(takeOnLost, tackleWon, currentMove);
                alreadyProcessed = true;
            }
            else
            {
                combineDribble(tackleWon, takeOnLost, currentMove);
                alreadyProcessed = true;
            } 

            return alreadyProcessed;
        }

        /// <summary>
        /// Always returns true. If the dispossessed player's team is in possession, the move ends
        /// and a new one starts with the tackler's pass. Otherwise the dispossessed event becomes a
        /// lost clearance followed by the tackler's failed pass in the same move.
        /// </summary>
        private bool ProcessTackleWon_Dispossessed(ElvaNor tackleWon, ElvaNor dispossessed, ref GarbetoMove currentMove)
        {
            bool alreadyProcessed;
            if (currentMove.TeamInPossession == dispossessed.Action.TeamCode)
            {
                currentMove = combineBadDribbleWithRecovery_NewMove(dispossessed, tackleWon, currentMove);
                alreadyProcessed = true;
            }
            else
            {
                currentMove = combineClearanceLost_Pass(dispossessed, tackleWon, currentMove);
                alreadyProcessed = true;
            }

            return alreadyProcessed;
        }

        /// <summary>
        /// Builds a successful dribble from a clone of the dribbling player's action.
        /// CorporalCharacteristic carries the beaten player's shirt number. Cloning leaves the
        /// event's own Action unchanged.
        /// </summary>
        private void combineDribble(ElvaNor dribbleEvent, ElvaNor dribbledEvent, GarbetoMove currentMove)
        {
            GarbetoAction dribbleAction = (GarbetoAction)dribbleEvent.Action.Clone();
            dribbleAction.ActionType = new Dribble();
            dribbleAction.CorporalCharacteristic = dribbledEvent.Action.PlayerShirtNumber;
            dribbleAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;

            if (_logger.IsDebugEnabled)
                _logger.DebugFormat("Dribble created: {0}", dribbleAction);

            // On an ended move the dribble is dropped with an error, and the caller still counts
            // the pair as processed.
            if (currentMove.IsEnded)
            {
                _logger.Error("Not handled: action starts with dribble");
                return;
            }

            currentMove.AddAction(dribbleAction);
        }

        /// <summary>
        /// Both the dribble and the opposing clearance get MissedPass results, and the move is left
        /// open.
        /// </summary>
        private void combineBadDribble_BadClearance(ElvaNor badDribbleEvent, ElvaNor badClearanceEvent, GarbetoMove currentMove)
        {
            GarbetoAction dribbleAction = (GarbetoAction)badDribbleEvent.Action.Clone();
            dribbleAction.ActionType = new Dribble();
            dribbleAction.CorporalCharacteristic = badClearanceEvent.Action.PlayerShirtNumber;
            dribbleAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;

            GarbetoAction clearanceAction = (GarbetoAction)badClearanceEvent.Action.Clone();
            clearanceAction.ActionType = new ShortClearance();
            clearanceAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;

            if (_logger.IsDebugEnabled)
                _logger.DebugFormat("Dribble created: {0}", dribbleAction);

            if (currentMove.IsEnded)
            {
                _logger.Error("Not handled: action starts with dribble");
                return;
            }

            currentMove.AddAction(dribbleAction);
            currentMove.AddAction(clearanceAction);
        }

        /// <summary>
        /// The dribble fails with the tackler's shirt in CorporalCharacteristic. The tackler's
        /// action becomes a short clearance with a Recovery result, and that Recovery result also
        /// ends the move.
        /// </summary>
        private void combineBadDribble_Recovery(ElvaNor badDribbleEvent, ElvaNor recoveryEvent, GarbetoMove currentMove)
        {
            GarbetoAction dribbleAction = (GarbetoAction) badDribbleEvent.Action.Clone();
            dribbleAction.ActionType = new Dribble();
            dribbleAction.CorporalCharacteristic = recoveryEvent.Action.PlayerShirtNumber;
            dribbleAction.Result = (int) GarbetoMove.EMoveEndType.MissedPass;

            GarbetoAction clearanceAction = (GarbetoAction) recoveryEvent.Action.Clone();
            clearanceAction.ActionType = new ShortClearance();
            clearanceAction.Result = (int) GarbetoMove.EMoveEndType.Recovery;

            if (_logger.IsDebugEnabled)
                _logger.DebugFormat("Dribble created: {0}", dribbleAction);

            if (currentMove.IsEnded)
            {
                _logger.Error("Not handled: action starts with dribble");
                return;
            }

            currentMove.AddAction(dribbleAction);
            currentMove.AddAction(clearanceAction);
            currentMove.EndMove(clearanceAction.Result);
            
        }

        /// <summary>
        /// Returns a new move on success. The failed dribble ends the old move as a Recovery, and
        /// the tackler's action opens the follow-on move as a pass with a Clearance result.
        /// </summary>
        private GarbetoMove combineBadDribbleWithRecovery_NewMove(ElvaNor badDribbleEvent, ElvaNor recoveryEvent, GarbetoMove currentMove)
        {
            GarbetoAction dribbleAction = (GarbetoAction)badDribbleEvent.Action.Clone();
            dribbleAction.ActionType = new Dribble();
            dribbleAction.CorporalCharacteristic = recoveryEvent.Action.PlayerShirtNumber;
            dribbleAction.Result = (int)GarbetoMove.EMoveEndType.Recovery;

            GarbetoAction clearanceAction = (GarbetoAction)recoveryEvent.Action.Clone();
            clearanceAction.ActionType = new NormalPass();
            clearanceAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;

            // The old last action is settled before the dribble is appended. A MissedPass is set
            // when it came from the other team, and a Clearance when it came from the dribbler's
            // own team.
            if (currentMove.LastAction != null)
            {
                if (currentMove.LastAction.TeamCode != badDribbleEvent.Action.TeamCode)
                    currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;
                else
                    currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
            }

            if (_logger.IsDebugEnabled)
                _logger.DebugFormat("Dribble created: {0}", dribbleAction);

            if (currentMove.IsEnded)
            {
                _logger.Error("Not handled: action starts with dribble");
                return currentMove;
            }

            currentMove.AddAction(dribbleAction);
            currentMove.EndMove(dribbleAction.Result);
            
            // The follow-on start is derived from the Recovery result just given to the old move.
            currentMove = ProcessStartOfMoveAfterEnd(currentMove);
            currentMove.AddAction(clearanceAction);

            _logger.Warn("[FAKE PASS] Fake pass created");

            return currentMove;
        }

        /// <summary>
        /// Neither event ends the move. The clearance is built from the dispossessed event and the
        /// pass from the tackler's action, and both have MissedPass results.
        /// </summary>
        private GarbetoMove combineClearanceLost_Pass(ElvaNor clearanceEvent, ElvaNor passEvent, GarbetoMove currentMove)
        {
            GarbetoAction clearanceAction = CreateClearance(clearanceEvent);
            clearanceAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;

            GarbetoAction passAction = (GarbetoAction)passEvent.Action.Clone();
            passAction.ActionType = new NormalPass();
            passAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;

            _logger.Warn("[FAKE PASS] Fake pass created");

            // When the move has actions, the previous last action gets MissedPass if it came from
            // the other team than the clearance, and Clearance if it came from the same team.
            if (currentMove.Actions.Count > 0)
            {
                if (currentMove.LastAction.TeamCode != clearanceAction.TeamCode)
                    currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;
                else
                    currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
            }

            currentMove.AddAction(clearanceAction);
            currentMove.AddAction(passAction);

            return currentMove;
        }

        /// <summary>
        /// Returns false when the take-on player's team is not in possession, which leaves both
        /// events free. It returns true otherwise, even if the dribble was not added because the
        /// move had ended.
        /// </summary>
        private bool ProcessTakeOnWon_Challenge(ElvaNor takeOnEvent, ElvaNor challengeEvent, GarbetoMove currentMove)
        {
            bool alreadyProcessed;
            // TakeOn event specification: "An attempt by an attacker to beat a defender with the ball"

            // Interpretation: Then if the team in possession is the same the combination of TakeOn won plus Challenge 
            //    makes a dribble

            if (currentMove.TeamInPossession == takeOnEvent.Action.TeamCode)
            {
                // The dribble is a clone of the take-on, whose action type is already Dribble.
                GarbetoAction dribbleAction = (GarbetoAction)takeOnEvent.Action.Clone();
                // CorporalCharacteristic takes the challenging player's shirt number.
                dribbleAction.CorporalCharacteristic = challengeEvent.Action.PlayerShirtNumber;
                dribbleAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;

                if (_logger.IsDebugEnabled)
                    _logger.DebugFormat("Dribble created: {0}", dribbleAction);

                if (currentMove.IsEnded)
                {
                    _logger.Error("Not handled: action starts with dribble");
                }
                else
                {
                    currentMove.AddAction(dribbleAction);
                }

                alreadyProcessed = true;
            }
            else
            {
                alreadyProcessed = false;
                _logger.Info("[IGNORED] TakeOnWon & Challenge, Challenge for team in possession");
            }
            return alreadyProcessed;
        }

        /// <summary>
        /// The team that had the ball before the foul is taken from the last action's team, flipped
        /// when that action's result was MissedPass. For example, a last action by team 1 with
        /// MissedPass gives 2. Foul.CreateFoul receives this team, and the foul's result ends the
        /// move.
        /// </summary>
        private bool ProcessFreeKick(ElvaNor freeKickWon, ElvaNor freeKickLost, GarbetoMove currentMove)
        {
            bool alreadyProcessed = false;

            int moveTeamInPossession = currentMove.TeamInPossession;

            // With no last action, the value read from the move's possession above is kept, and
            // the move's possession is set to the team of the lost event.
            if ( currentMove.LastAction != null  )
            {
                moveTeamInPossession  = currentMove.LastAction.TeamCode;

                // In case the last action get a fail it changes the team in possession
                if (currentMove.LastAction.Result == (int) GarbetoMove.EMoveEndType.MissedPass)
                {
                    if (moveTeamInPossession == 1)
                        moveTeamInPossession = 2;
                    else
                        moveTeamInPossession = 1;
                    
                }
                
            }
            else
            {         
                // Setting first free-kick.won team in possession to the lost event associated
                currentMove.TeamInPossession = freeKickLost.Action.TeamCode;
            }

            //In the case no doubt mistake for this team or opposite of the move code must be change
            //because feed info can be misleading in the case of a foul committed to the goal keeper restart throwin
            if ((Foul.IsAlwaysCommittedFoul(freeKickLost) &&
                 //Is not a double mistasen
                 (currentMove.LastAction != null) && (freeKickLost.Action.TeamCode != moveTeamInPossession)))
            {
                currentMove.LastAction.Result =
                    currentMove.LastAction.Result == (int) GarbetoMove.EMoveEndType.Clearance
                        ? (int) GarbetoMove.EMoveEndType.MissedPass
                        : (int) GarbetoMove.EMoveEndType.Clearance;
            }
                
            GarbetoAction fkAction = Foul.CreateFoul(freeKickWon, freeKickLost, moveTeamInPossession);
            

            // An ended move is left untouched and the pair is reported as not processed.
            if (currentMove.IsEnded)
            {
                _logger.Error("[UNHANDLED] Action starts with freekick");
                alreadyProcessed = false;
            }
            else
            {
                currentMove.AddAction(fkAction);
                currentMove.EndMove(fkAction.Result);
                alreadyProcessed = true;
            }

            return alreadyProcessed;
            
        }

        /// <summary>
        /// Handles a clearance on a move that already has actions. The current action's team is
        /// compared with the move's possession and with the last action's team, and the clearance
        /// becomes a pass, a won clearance opening a new move, or a plain clearance.
        /// </summary>
        private void ProcessClearance(GarbetoAction currentAction, ref GarbetoMove currentMove, LinkedListNode<ElvaNor> eventNode)
        {
            if (currentAction == null)
                throw new InvalidOperationException("It is not possible to process a simple action for a event which doesn't have an action associated");

            // A clearance by the team in possession is added as a cloned normal pass, unless its
            // result is Recovery, in which case nothing is added.
            if (currentAction.TeamCode == currentMove.TeamInPossession)
            {
                //Get the result of the move and convert it to a pass
                if (currentAction.Result != (int)GarbetoMove.EMoveEndType.Recovery)
                {
                    GarbetoAction newAction = (GarbetoAction)currentAction.Clone();
                    newAction.ActionType = new NormalPass();

                    currentMove.AddAction(newAction);

                    _logger.Warn("[FAKE PASS] Fake pass created");
                }
            }
            else
            {
                // Set to false when one of the special cases below has already placed the action,
                // so the general handling at the end is skipped.
                bool sameTeam = true;

                if (currentMove.LastAction != null && currentMove.LastAction.TeamCode == currentAction.TeamCode)
                {
                    // special case where the clearance was changed from being a pass in the last ball transmission sequences
                    if (currentMove.LastAction.TeamCode == currentAction.TeamCode &&
                         currentMove.LastAction.PlayerShirtNumber == currentAction.PlayerShirtNumber &&
                         currentAction.Result == (int)GarbetoMove.EMoveEndType.Recovery)
                    {
                        currentMove.LastAction.Result = currentAction.Result;
                        sameTeam = false;
                    }
                    else
                        if (currentAction.Result == (int)GarbetoMove.EMoveEndType.Clearance || currentAction.Result == (int)GarbetoMove.EMoveEndType.Recovery)
                        {
                            currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
                            GarbetoAction previousAction = currentMove.LastAction;
                            previousAction.ActionType = new ShortClearance();

                            currentMove.EndMove((int)GarbetoMove.EMoveEndType.Recovery);
                            currentMove = ProcessStartOfMoveAfterEnd(currentMove);

                            if (eventNode.Value.Action.PlayerShirtNumber != previousAction.PlayerShirtNumber)
                            {
                                // Add a fake pass to be compliant with the rules because of having a clearance won as previous action
                                GarbetoAction fakePass = (GarbetoAction)previousAction.Clone();
                                fakePass.ActionType = new NormalPass();
                                fakePass.Result = (int)GarbetoMove.EMoveEndType.Clearance;

                                currentMove.AddAction(fakePass);

                                _logger.Warn("[FAKE PASS] Fake pass created");
                            }

                            currentAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
                            currentAction.ActionType = new NormalPass();
                            currentMove.AddAction(currentAction);

                            sameTeam = false;
                        }
                }

                // General case: the last action is marked Clearance when it came from the clearing
                // team and MissedPass otherwise. The action is then added as it is when it is
                // already a clearance, or rebuilt as one from the event.
                if (sameTeam)
                {
                    if (currentMove.LastAction.TeamCode == currentAction.TeamCode)
                        currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
                    else
                        currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;

                    if (currentAction.ActionType.IsClearance)
                        currentMove.AddAction(currentAction);
                    else
                        currentMove.AddAction(CreateClearance(eventNode.Value));
                }
            }
        }

        /// <summary>
        /// Adds a non-clearance action. It settles the result of the move's previous action from
        /// the possession relation, may end the move and open a follow-on, then fills shot-only
        /// fields and handles an offside that follows a pass. The ref parameter lets the caller see
        /// any replacement move.
        /// </summary>
        private void ProcessSimpleAction(GarbetoAction currentAction, ref GarbetoMove currentMove, LinkedListNode<ElvaNor> eventNode)
        {
            if (currentAction == null)
                throw new InvalidOperationException("It is not possible to process a simple action for a event which doesn't have an action associated");

            ElvaNor currentEvent = eventNode.Value;
            // Read before any changes, so an Offside event appends an offside action after its
            // pass at the end of this method.
            bool offsideEventAfterPass = (eventNode.Value.TypeId == (int)(ElvaNor.ETypeId.Offside));

            if (currentAction.TeamCode == currentMove.TeamInPossession)
            {
                if (currentMove.LastAction != null)
                {
                    if (currentMove.LastAction.TeamCode == currentAction.TeamCode)
                    {
                            // Same team twice in a row. A previous failed Control or won clearance
                            // is dropped, because the same team playing on shows those results no
                            // longer hold.
                            if ((currentMove.LastAction.ActionCode == new Control().TypeId &&
                                 currentMove.LastAction.Result == (int)GarbetoMove.EMoveEndType.MissedPass) ||
                                (currentMove.LastAction.ActionType.IsClearance && currentMove.LastAction.Result == (int)GarbetoMove.EMoveEndType.Clearance))
                            {
                                _logger.Warn(string.Format("Removing a bad control|clearance won because following event is an event for the same team, current even_id:{0}", eventNode.Value.Id));
                                currentMove.RemoveLastAction();
                            }
                            else if ((currentAction.PlayerShirtNumber == currentMove.LastAction.PlayerShirtNumber) && (currentAction.TeamCode == currentMove.LastAction.TeamCode) && currentMove.LastAction.ActionType.IsBallTransmission)
                            {
                                _logger.Info("Two consecutive passes from the same player not allowed, overriding with the latest");
                                currentMove.RemoveLastAction();
                            }
                            else
                            {
                                // Otherwise the previous action is marked successful. When it was
                                // a shot, its target zone and goal coordinates are reset to 0,
                                // because play continued with the same team.
                                currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
                                if (currentMove.LastAction.ActionType.IsShot)
                                {
                                    GarbetoAction lastAction = currentMove.LastAction;
                                    lastAction.TargetZone = 0;
                                    lastAction.GoalX = 0;
                                    lastAction.GoalY = 0;
                                }
                            }
                    }
                    else
                    {
                        // The last action came from the other team than the current one, and its
                        // result becomes MissedPass.
                        currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;
                    }
                }

                currentMove.AddAction(currentAction);

            }
            else
            {
                if (currentMove.LastAction != null)
                {
                    // The acting team is not in possession but made the last action, so possession
                    // already passed to it without a move change.
                    if (currentMove.LastAction.TeamCode == currentAction.TeamCode)
                    {
                        // With the own-goal qualifier the action is added as a short clearance in
                        // the current move, and no new move is started.
                        if (currentEvent.HasQualifier(28)) // Own goal
                        {
                            currentAction.ActionType = new ShortClearance();

                            currentMove.AddAction(currentAction);
                        }
                        else
                        {

                            // Otherwise the previous action becomes a won short clearance. The
                            // move ends as a Recovery, and the current action opens the follow-on
                            // move, after a fake pass from the clearing player when a different
                            // player acts now.
                            currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.Clearance;
                            GarbetoAction lastAction = currentMove.LastAction;
                            lastAction.ActionType = new ShortClearance();
                            currentMove.EndMove((int)GarbetoMove.EMoveEndType.Recovery);
                            // We set as always a recovery because we are starting a new move.

                            currentMove = ProcessStartOfMoveAfterEnd(currentMove);

                            //In this case the last action should be a pass is the same player is doing a clearnace and then a pass
                            if (eventNode.Value.Action.PlayerShirtNumber != lastAction.PlayerShirtNumber)
                            {
                                GarbetoAction fakePass = (GarbetoAction)lastAction.Clone();
                                fakePass.ActionType = new NormalPass();
                                fakePass.Result = (int)GarbetoMove.EMoveEndType.Clearance;

                                currentMove.AddAction(fakePass);

                                _logger.Warn("[FAKE PASS] Fake pass created");
                            }

                            currentMove.AddAction(currentAction);
                        }

                    }
                    else if (currentAction.ActionType.IsShot && !currentEvent.HasQualifier(28))
                    {
                        //Shot action by the opposite team
                        //we need to do a clearance action because the info for this event is messed up
                        // If we use the clearance instead the shot then we have a better control of the move
                        currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;

                        // Create the clearance based on the shot one before ending and adding it to the move
                        GarbetoAction clearanceAction = CreateClearance(eventNode.Value);
                        currentMove.AddAction(clearanceAction);

                        currentMove.EndMove((int)GarbetoMove.EMoveEndType.Recovery);
                        currentMove = ProcessStartOfMoveAfterEnd(currentMove);

                        currentMove.AddAction(currentAction);
                    }
                    else
                    {

                        // Any other defending action turns into a clearance in the current move,
                        // appended after the attacker's failed action.
                        currentMove.LastAction.Result = (int)GarbetoMove.EMoveEndType.MissedPass;

                        // Create the clearance based on the shot one before ending and adding it to the move
                        currentMove.AddAction(CreateClearance(eventNode.Value));

                        // Change the move in possession because is not the same team
                        currentAction = currentMove.LastAction;

                        // Own goal for the other team, we need to change the clearance into an own goal
                        if (currentEvent.HasQualifier(28))
                        {
                            currentAction.Result = (int)GarbetoMove.EMoveEndType.Goal;
                            currentAction.ShotMoveType = (int)GarbetoAction.EShotMoveType.OwnGoal;
                        }

                    }

                }
                else
                {
                    // With no last action the action is simply appended, even though its team is
                    // not the one in possession.
                    currentMove.AddAction(currentAction);
                }
            }

            #region Special information for shoot
            if (currentAction.ActionType.IsShot)
            {
                // Runs for every shot path above, including a shot moved into a follow-on move,
                // and takes the type from Attempt.GetShotType.
                currentAction.ShotMoveType = (int) Utils.Attempt.GetShotType(currentEvent, currentMove, true);

                // Mark as own goal letting info overlaping becasue of having a large Z size of information otherwise
                if (currentEvent.HasQualifier(28) && currentAction.TeamCode == currentMove.TeamInPossession)
                {
                    currentAction.Result = (int) GarbetoMove.EMoveEndType.GoalDisallowed;
                    currentAction.ShotMoveType = (int) GarbetoAction.EShotMoveType.OwnGoal;
                    currentEvent.GarbetoActionResultCode = currentAction.Result;
                }

                // Support for passes from the posts
                if(currentEvent.TypeId == (int)(ElvaNor.ETypeId.BallTouchedPost))
                {
                    GarbetoAction touchAction = (GarbetoAction)currentAction.Clone();
                    touchAction.PlayerShirtNumber = 999;
                    touchAction.CorporalCharacteristic = 1;
                    touchAction.ActionType = new PassFromPost();
                    currentMove.AddAction(touchAction);
                }

            }
            #endregion


            // The pass before the offside is marked successful, and a cloned Offside action is
            // appended. The move then ends with the Offside result, which
            // ProcessStartOfMoveAfterEnd later maps to a free kick start.
            if (offsideEventAfterPass)
            {
                currentMove.LastAction.Result = (int) GarbetoMove.EMoveEndType.Clearance;
                GarbetoAction offsideAction = (GarbetoAction) currentMove.LastAction.Clone();
                offsideAction.ActionType = new Offside();

                int defenderId = 0;

                // When qualifier 7 parses as an integer that is a known player id, the offside
                // action carries that player's shirt. Otherwise it keeps the passer's shirt from
                // the clone.
                if (int.TryParse(currentEvent.GetQualifierValue(7), out defenderId))
                {
                    if (_players.ContainsKey(defenderId))
                        offsideAction.PlayerShirtNumber = _players[defenderId].ShirtNumber;
                }

                currentMove.AddAction(offsideAction);
                currentMove.EndMove((int) GarbetoMove.EMoveEndType.Offside);
            }
        }

        /// <summary>
        /// Clones the event's action so the event keeps its original type. The clone becomes a long
        /// or a short clearance depending on how Pitch classifies the event's Lenght.
        /// </summary>
        private GarbetoAction CreateClearance(ElvaNor currentEvent)
        {
            // Created based on the current clearance

            GarbetoAction clearanceAction = (GarbetoAction)currentEvent.Action.Clone();

            if (Pitch.GetClearanceLenghtType(currentEvent.Lenght) == Pitch.ELenghtType.Long)
            {
                clearanceAction.ActionType = new LongClearance();
            }
            else
            {
                clearanceAction.ActionType = new ShortClearance();
            }

            return clearanceAction;
        }

        /// <summary>
        /// Closes the current move with the out-of-play result that matches the restart about to
        /// begin. An empty current move is discarded first, and the previous move is closed
        /// instead.
        /// </summary>
        private GarbetoMove ProcessEndOfMoveBeforeStart(GarbetoMove currentMove, int startType)
        {
            if (currentMove.Actions.Count < 1)
            {
                _logger.Warn("Deleting empty move as we are about to end it");
                currentMove = RemoveLastMove();

                // If the previous move is also empty, it is returned as it is, with no end result
                // applied.
                if (currentMove.Actions.Count < 1)
                {
                    return currentMove;
                }
            }
            // A move whose last action already ended in a goal or a disallowed goal keeps that
            // ending. A throw-in, goal kick or corner does not overwrite it.
            if ((currentMove.LastAction.Result != (int)(GarbetoMove.EMoveEndType.Goal)) && (currentMove.LastAction.Result != (int)(GarbetoMove.EMoveEndType.GoalDisallowed)))
            {
                switch (startType)
                {
                    // Ball in throwin
                    case (int)GarbetoMove.EInitMoveType.ThrowIn:
                        currentMove.EndMove((int)GarbetoMove.EMoveEndType.Out);
                        break;

                    // Ball in goal kick
                    case (int)GarbetoMove.EInitMoveType.GoalKick:
                        currentMove.EndMove((int)GarbetoAction.EActionResult.OutLine);
                        break;

                    // Ball in corner
                    case (int)GarbetoMove.EInitMoveType.Corner:
                        currentMove.EndMove((int)GarbetoAction.EActionResult.Corner);
                        break;
                    default:
                        _logger.Error("process the end of a move before start for start type:" + startType + " not handled");
                        break;
                }
            }

            return currentMove;
        }

        /// <summary>
        /// Opens the move that follows an ended one, picking the start type from the ended move's
        /// Result. Only a Recovery sets possession here, by flipping it: a move held by team 1
        /// leads to a RecoveredBall move for team 2. Callers set possession themselves for the
        /// other start types.
        /// </summary>
        private GarbetoMove ProcessStartOfMoveAfterEnd(GarbetoMove currentMove)
        {
            int teamInPossessionByDefault = -1;

            switch (currentMove.Result)
            {
                case (int)GarbetoMove.EMoveEndType.Recovery:
                    teamInPossessionByDefault = currentMove.TeamInPossession == 1 ? 2 : 1;
                    currentMove = StartNewMove(GarbetoMove.EInitMoveType.RecoveredBall);
                    currentMove.TeamInPossession = teamInPossessionByDefault;
                    break;
                case (int)GarbetoMove.EMoveEndType.SaveShot:
                    currentMove = StartNewMove(GarbetoMove.EInitMoveType.GoalkeeperKickAfterCaught);
                    break;
                case (int)GarbetoMove.EMoveEndType.Offside:
                    currentMove = StartNewMove(GarbetoMove.EInitMoveType.FreeKick);
                    break;
                case (int)GarbetoMove.EMoveEndType.Out:
                    currentMove = StartNewMove(GarbetoMove.EInitMoveType.KickOffAfterOut);
                    break;
                case (int)GarbetoMove.EMoveEndType.Goal:
                case (int)GarbetoMove.EMoveEndType.GoalDisallowed:
                    currentMove = StartNewMove(GarbetoMove.EInitMoveType.KickOff);
                    break;
                case (int)GarbetoMove.EMoveEndType.Foul:
                case (int)GarbetoMove.EMoveEndType.FoulRedCard:
                  currentMove = StartNewMove(GarbetoMove.EInitMoveType.FreeKick);
                    break;

                // Penalties
                case (int)GarbetoMove.EMoveEndType.FoulPenalty:
                case (int)GarbetoMove.EMoveEndType.RedCardPenalty:
                    currentMove = StartNewMove(GarbetoMove.EInitMoveType.PenaltyKick);
                    break;
            // An unmapped result still yields a move, with start type Other, so callers always
            // receive a non-null move.
            default:
                    _logger.Error("process the start of a move after end on end type:" + currentMove.Result + " setting start type to Other");
                    currentMove = StartNewMove(GarbetoMove.EInitMoveType.Other);
                    break;
            }

            return currentMove;
        }

        /// <summary>
        /// Starts a move for an event with a start type. The only exception is an open current move
        /// with the same start type, which is kept and receives the event's action.
        /// </summary>
        private GarbetoMove ProcessStartOfMove(ElvaNor elvanor, GarbetoMove currentMove)
        {
            GarbetoMove resultMove = currentMove;

            //Suppose that move is ended
            if (currentMove != null)
            {
                if (((currentMove.MoveInitCode) == elvanor.GarbetoStartMoveType && !(currentMove.IsEnded)))
                {
                    //The action is assigned to the current move
                    return resultMove;
                }

                //Do the basic basic test because subsequent actions depend on x,y action
                if (GarbetoAction.GetEndType(currentMove.Result) != GarbetoAction.EActionEndType.EndMove)
                    _logger.ErrorFormat("Move ends without a proper result: {0}", GarbetoAction.GetEndType(currentMove.Result));
            }

            //Create a new move based on elvaNor
            resultMove = StartNewMove(elvanor);

            _logger.DebugFormat("Move {0} started, start type {1}", _moves.Count, resultMove.MoveInitCode);
            // Marks the start event as used, so a later combined event cannot pair with it.
            elvanor.Processed = true;
            return resultMove;
        }
                
        /// <summary>
        /// Applies an end-of-move event. An open move is ended with the event's result code, and an
        /// empty open move is first replaced by the previous one. An already ended move is re-ended
        /// only by out, out line, corner or end-of-period codes, and never when it closed on a goal
        /// or disallowed goal.
        /// </summary>
        private GarbetoMove ProcessEndOfMove(ElvaNor elvanor, GarbetoMove currentMove)
        {
            //if statement check that we have a move, 
            if (currentMove != null)
            {
                if (!currentMove.IsEnded) 
                {

                    if (currentMove.Actions.Count == 0)
                    {
                        _logger.Warn("Cannot end an empty move, deleting it an ending previous");
                        currentMove = RemoveLastMove();
                    }

                    // After RemoveLastMove this ends the previous move, which may already have an
                    // end result that is now replaced.
                    currentMove.EndMove(elvanor.GarbetoActionResultCode);
                }
                else
                {
                    //There is a case ending a move ended like is a fST after attempt saved by the keeper!!
                    if ((elvanor.GarbetoActionResultCode == (int)GarbetoMove.EMoveEndType.Out) ||
                        (elvanor.GarbetoActionResultCode == (int)GarbetoAction.EActionResult.OutLine) ||
                        (elvanor.GarbetoActionResultCode == (int)GarbetoAction.EActionResult.Corner) ||
                        (elvanor.GarbetoActionResultCode == (int)GarbetoAction.EActionResult.EndOfPeriod))
                    {
                        if ((currentMove.LastAction.Result != (int)(GarbetoMove.EMoveEndType.Goal)) && (currentMove.LastAction.Result != (int)(GarbetoMove.EMoveEndType.GoalDisallowed)))
                        {
                            currentMove.EndMove(elvanor.GarbetoActionResultCode);
                        }
                    }
                }
            }
            else
            {
                _logger.Error("Received an end of move without a current move, event:" + elvanor.Id);
            }

            return currentMove;
        }

        /// <summary>
        /// Drops the newest move only while at least one other remains, then returns the newest
        /// remaining move. For example, with three moves it removes the third and returns the
        /// second; with a single move it returns that move unchanged.
        /// </summary>
        private GarbetoMove RemoveLastMove()
        {
            //Assure that there is at least one move
            if (_moves.Count > 1)
            {
                _moves.RemoveAt(_moves.Count - 1);
            }
            return _moves.Last<GarbetoMove>();
        }

        /// <summary>
        /// Both overloads let _moves create and append the move, so the returned move is always the
        /// last entry of _moves.
        /// </summary>
        private GarbetoMove StartNewMove(ElvaNor elvaNor)
        {

            return _moves.StartNewMove(elvaNor.GarbetoStartMoveType);
           
        }

        private GarbetoMove StartNewMove(GarbetoMove.EInitMoveType initType)
        {
            return _moves.StartNewMove((int)initType);
        }

        //Init players data picking the players from team sheets events
        private void InitPlayers(SoccerEvent teamSetup)
        {

            List<int> playerIds = new List<int>();
            List<int> shirtNumbers = new List<int>();
            List<int> formationPositions = new List<int>();
            List<int> thirdPenaltyStarter = new List<int>();

  
            // Defaults to the away side with Garbeto identifier 2, and switches to the home side
            // with identifier 1 only when the event's TeamId equals HomeTeamId.
            Team team = this.AwayTeam;
            byte garbetoTeamIdentifier = 2;

            //Determine when we have to use home or away information
            if (teamSetup.TeamId == this.HomeTeamId)
            {
                team = this.HomeTeam;
                garbetoTeamIdentifier = 1;
            }

            // A missing qualifier leaves its list empty, and an empty list fails the size check
            // below, so no player of this team is added.
            if (teamSetup.HasQualifier(30))
            {
                playerIds = Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils.CSVStringDecoder.DecodeIntList(teamSetup.GetQualifierValue(30));
            }

            if (teamSetup.HasQualifier(59))
            {
                shirtNumbers = Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils.CSVStringDecoder.DecodeIntList(teamSetup.GetQualifierValue(59));
            }

            if (teamSetup.HasQualifier(131)) // Formation position
            {
                formationPositions = Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils.CSVStringDecoder.DecodeIntList(teamSetup.GetQualifierValue(131));
            }

            if (teamSetup.HasQualifier(44)) // Penalty starting in the sequence order
            {
                thirdPenaltyStarter = Garvalor.Feed.Parsers.EventDetails.Garbeto.Utils.CSVStringDecoder.DecodeIntList(teamSetup.GetQualifierValue(44));
            }

            if (teamSetup.HasQualifier(130)) // Formation Id
            {
                int formationId = 0;
                // If the value does not parse, TryParse leaves formationId at 0, and 0 is stored
                // as the formation id.
                int.TryParse(teamSetup.GetQualifierValue(130), out formationId);

                if (garbetoTeamIdentifier == 1)
                {
                    _players.HomeTeamFormationId = formationId;
                }
                else
                {
                    _players.AwayTeamFormationId = formationId;
                }
            }

                
            // All four lists must have the same length and at least one entry. Otherwise no player
            // of this team is added and an error is logged.
            if ((playerIds.Count == shirtNumbers.Count) && ( shirtNumbers.Count == formationPositions.Count) && (formationPositions.Count == thirdPenaltyStarter.Count) && (thirdPenaltyStarter.Count > 0))
            {
                for (int playerIndex = 0; playerIndex < playerIds.Count; ++playerIndex)
                {

                    Player player = new Player(playerIds[playerIndex], shirtNumbers[playerIndex], thirdPenaltyStarter[playerIndex], teamSetup.TeamId);
                    player.GarbetoTeamId = team.GarbetoId;
                    player.GarbetoTeamName = team.GarbetoName;
                    player.FormationPosition = formationPositions[playerIndex];
                    player.TeamSide = garbetoTeamIdentifier;

                    _players.Add(player.Id, player);

                    // A player whose entry in the list from qualifier 44 is 1 is registered as
                    // this side's starting goalkeeper.
                    if (thirdPenaltyStarter[playerIndex] == 1)
                    {
                        _players.SetStartingGoalkeeper(garbetoTeamIdentifier, player);
                    }

                    if (_logger.IsDebugEnabled)
                        _logger.Debug("[ADDED PLAYER] " + player);
                }
            }
            else
            {
                _logger.Error("An error occurred parsing team setup, player details lists size are not correct.");
            }
        }

        /// <summary>
        /// Runs for each event node as it is parsed. Team setup events fill _players, and every
        /// other event is enriched with the home team id and the current players, so it depends on
        /// team setup events being parsed before the events that need those players.
        /// </summary>
        protected override ElvaNor ProcessEventNode(XmlNode eventNode)
        {
            ElvaNor currentEvent = base.ProcessEventNode(eventNode);

            if (currentEvent.TypeId == (int)ElvaNor.EEventTypes.TeamSetup) // if it is a team setup event so we have to create/init players
            {
                this.InitPlayers(currentEvent);
            }
            else
            {
                currentEvent.ComputeAdditionalInfo(this.HomeTeamId, _players);
            }

            return currentEvent;
        }

        ///<summary>
        ///Properties
        ///</summary>
        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.GarbetoMoves Moves
        {
            get { return _moves; }
        }

        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.Team HomeTeam
        {
            get { return _homeTeam; }
        }

        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.Team AwayTeam
        {
            get { return _awayTeam; }
        }

        /// <summary>
        /// Returns the same Players instance that InitPlayers fills and that substitutions update
        /// through the NewGoalkeeper event.
        /// </summary>
        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.Players Formation
        {
            get { return _players; }
        }

        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.Cards Bookings
        {
            get { return _cards; }
        }

        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.Substitutions TeamsSubstitutions
        {
            get { return _substitutions; }
        }

        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.SpecialEvents SpecialEvents
        {
            get { return _specialEvents; }
        }

        public Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.Penalties PenaltyKicks
        {
            get { return _penaltyKicks; }
        }
    }
}
