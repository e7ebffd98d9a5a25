using System;
using System.Collections.Generic;
using System.Linq;
using log4net;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using static Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.Substitutions;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    [DatabaseTable("Alineacion", typeof(Player))]
    public class Players : SortedDictionary<int, Player>
    {
        public Players() : base()
        {
            _logger = LogManager.GetLogger(this.GetType().Name);

            _homeTeamGoalkeepers = new SortedList<MatchTime, Player>();
            _awayTeamGoalkeepers = new SortedList<MatchTime, Player>();
        }

        public void SetStartingGoalkeeper(int teamCode, Player player)
        {
            // A starting keeper is keyed at period 1, 0:00, so any later lookup in the match finds
            // them until a replacement is added.
            var time = new MatchTime(1, 0, 0);

            // Only team code 1 counts as home; every other code, including invalid ones, goes to
            // the away list.
            if (teamCode == 1)
            {
                AddGoalKeeper(time, player, this._homeTeamGoalkeepers);
            }
            else
            {
                AddGoalKeeper(time, player, this._awayTeamGoalkeepers);
            }
        }

        public Player GetTeamGoalkeeperAtTime(int teamCode, int periodId, int minute, int second)
        {
            var time = new MatchTime(periodId, minute, second);
            return GetTeamGoalkeeperAtTime(teamCode, time);
        }

        public Player GetTeamGoalkeeperAtTime(int teamCode, MatchTime time)
        {
            if (teamCode == 1)
            {
                return GetGoalkeeperAtTime(time, this._homeTeamGoalkeepers);
            }

            return GetGoalkeeperAtTime(time, this._awayTeamGoalkeepers);
        }

        public void ProcessPlayerBecomesGoalkeeper(ElvaNor playerBecomesGoalkeeper)
        {
            var matchTime = new MatchTime(playerBecomesGoalkeeper.PeriodId, playerBecomesGoalkeeper.PeriodMinute, playerBecomesGoalkeeper.PeriodSecond);

            // Defaults to the away list and switches only for team code 1, matching the rule in
            // SetStartingGoalkeeper.
            var goalKeepers = this._awayTeamGoalkeepers;
            if (playerBecomesGoalkeeper.TeamCode == 1)
            {
                goalKeepers = this._homeTeamGoalkeepers;
            }

            AddGoalKeeper(matchTime, playerBecomesGoalkeeper.Player, goalKeepers);
        }


        public void NewGoalkeeper(object sender, NewGoalkeeperEventArgs e)
        {
            if (e.TeamCode == 1)
            {
                AddGoalKeeper(e.Time, e.Goalkeeper, this._homeTeamGoalkeepers);
            }
            else
            {
                AddGoalKeeper(e.Time, e.Goalkeeper, this._awayTeamGoalkeepers);
            }
        }

        /// <summary>
        /// This method provides a convenient way of adding a goalkeeper in one of the team's goalkeepers sorted lists
        /// </summary>
        /// <param name="matchTime">the match time when this keeper has entered the match</param>
        /// <param name="player">the new keeper</param>
        /// <param name="teamGoalkeepers">the list where the goalkeeper must be added</param>
        private void AddGoalKeeper(MatchTime matchTime, Player player, SortedList<MatchTime, Player> teamGoalkeepers)
        {
            // SortedList.Add throws ArgumentException on a duplicate key, so two keepers
            // registered for the same team at the same match time raise an exception here.
            teamGoalkeepers.Add(matchTime, player);
        }

        /// <summary>
        /// This method provides goalkeeper by a given time from the supplied sorted goalkeepers list
        /// </summary>
        /// <param name="time">the time for which the goalkeeper must be obtained</param>
        /// <param name="teamGoalkeepers">sorted dictionary where the keeper will be searched</param>
        /// <returns>goalkeeper object if one could be found</returns>
        private Player GetGoalkeeperAtTime(MatchTime time, SortedList<MatchTime, Player> teamGoalkeepers)
        {
            // With a single keeper, that keeper is returned for any time, even one earlier than
            // their entry time.
            if (teamGoalkeepers.Count == 1)
            {
                return teamGoalkeepers.Values[0];
            }

            Player plr = null;

            int i = 0;
            // Walks the keys in ascending time order and keeps the last keeper whose entry time is
            // not after the requested time. For example, with entries at 1:00:00 and 2:10:00 and a
            // query at 2:05:00, the first keeper is returned. If every entry is later than the
            // query, or the list is empty, the result is null.
            for (; i < teamGoalkeepers.Count; i++)
            {
                if (teamGoalkeepers.Keys[i].CompareTo(time) > 0)
                {
                    break;
                }

                plr = teamGoalkeepers.Values[i];
            }

            return plr;
        }

        public int HomeTeamFormationId
        {
            get { return this._homeTeamFormationId; }
            set { this._homeTeamFormationId = value; }
        }

        public int AwayTeamFormationId
        {
            get { return this._awayTeamFormationId; }
            set { this._awayTeamFormationId = value; }
        }


        private ILog _logger;
        private int _homeTeamFormationId = -1;
        private int _awayTeamFormationId = -1;
        private SortedList<MatchTime, Player> _homeTeamGoalkeepers;
        private SortedList<MatchTime, Player> _awayTeamGoalkeepers;
    }
}
