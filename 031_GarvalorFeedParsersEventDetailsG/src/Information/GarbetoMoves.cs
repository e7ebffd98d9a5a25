/*
 * Collects a match's moves and gives each new move the next sequential Id, starting at 1;
 * StartNewMove also records why the move began.
 */
using System.Collections.Generic;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    [DatabaseTable("JugadasFlow", typeof(GarbetoMove), RelatedTable="Actions")]
    public class GarbetoMoves : List<GarbetoMove>
    {
        /**
         * Method for creating and adding a move in one atomic operation
         */
        public GarbetoMove CreateAndAddMove()
        {
            var move = new GarbetoMove();

            this._currentIdentity++;
            move.Id = this._currentIdentity;

            this.Add(move);

            return move;
        }

        public GarbetoMove StartNewMove(int startReason)
        {
            var move = CreateAndAddMove();
            move.MoveInitCode = startReason;

            return move;
        }

        /// <summary>
        /// Only grows, so Ids stay unique even after moves are removed from the list.
        /// </summary>
        private int _currentIdentity = 0;
    }
}
