using System;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml;
using Garvalor.Feed.Parsers.EventDetails;
using Garvalor.Feed.Parsers.EventDetails.Garbeto;
using Xunit;

namespace CSharpParts.Tests
{
    public class F24Tests
    {
        static readonly string Dir = Path.Combine(Path.GetTempPath(), "csharpparts_f24");
        static readonly string[] Tablas = { "DatosGenerales", "Alineacion", "Tarjeta", "Cambios", "EventoEspecial", "LanzamientosPenalty", "JugadasFlow", "Acciones" };
        static int _n;

        // One feed event; q holds "qualifier_id=value" items.
        static string Ev(int type, int team, int min, int sec, int player = 0, int outcome = 1, int x = 50, int y = 50, int period = 1, int eventId = 0, params string[] q)
        {
            int n = ++_n;
            string qs = string.Concat(q.Select((s, i) => string.Format("<Q id=\"{0}\" qualifier_id=\"{1}\" value=\"{2}\"/>", n * 10 + i, s.Split('=')[0], s.Split('=')[1])));
            return string.Format("<Event id=\"{0}\" event_id=\"{1}\" type_id=\"{2}\" period_id=\"{3}\" min=\"{4}\" sec=\"{5}\" team_id=\"{6}\" outcome=\"{7}\" x=\"{8}\" y=\"{9}\"{10} timestamp=\"2024-01-01T20:00:00\" last_modified=\"2024-01-01T20:00:00\">{11}</Event>",
                n, eventId == 0 ? n : eventId, type, period, min, sec, team, outcome, x, y, player == 0 ? "" : " player_id=\"" + player + "\"", qs);
        }

        // Line-up of team 10 (players 101-103) or 20 (201-203): shirts 1, 9 and 12; the first the keeper, the last on the bench.
        static string[] Inicio(params string[] eventos)
        {
            var ev = new[] { Ev(34, 10, 0, 0, q: new[] { "30=101,102,103", "59=1,9,12", "131=1,2,0", "44=1,4,5", "130=4" }),
                             Ev(34, 20, 0, 0, q: new[] { "30=201,202,203", "59=1,9,12", "131=1,2,0", "44=1,4,5", "130=3" }),
                             Ev(32, 10, 0, 0, q: "127=Left to Right"), Ev(32, 20, 0, 0, q: "127=Right to Left") };
            return ev.Concat(eventos).ToArray();
        }

        static string Feed(string name, string[] eventos)
        {
            Directory.CreateDirectory(Dir);
            string path = Path.Combine(Dir, name);
            File.WriteAllText(path, "<Games><Game id=\"12345\" home_team_id=\"10\" away_team_id=\"20\">" + string.Concat(eventos) + "</Game></Games>");
            return path;
        }

        static ElvaNors Parse(params string[] eventos)
        {
            var p = new ElvaNors(Feed("feed.xml", Inicio(eventos)), 1001, "Local FC", 1002, "Visitante CF");
            p.Refresh();
            return p;
        }

        static object Sql(string sql)
        {
            using (var cn = new OdbcConnection("DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=basemodelopartidointegracion_v6;UID=drasara;PWD=drasara"))
            {
                cn.Open();
                return new OdbcCommand(sql, cn).ExecuteScalar();
            }
        }

        // Started as 038 does (Process.Start, exit code read).
        static int Run(string args)
        {
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "F24toGarbetoDatabase.exe");
            var p = Process.Start(new ProcessStartInfo(exe, args) { WindowStyle = ProcessWindowStyle.Hidden });
            p.WaitForExit();
            return p.ExitCode;
        }

        [Fact]
        public void F24toGarbetoDatabase_WritesTheMatchRows()
        {
            Sql("DROP DATABASE IF EXISTS csharpparts_f24");
            Sql("CREATE DATABASE csharpparts_f24");
            foreach (var t in Tablas) Sql(string.Format("CREATE TABLE csharpparts_f24.{0} LIKE {0}", t));
            Sql("INSERT INTO csharpparts_f24.DatosGenerales (EquipoLocal, CodLocal, EquipoVisitante, CodVisitante) VALUES ('Local FC', 10, 'Visitante CF', 20)");
            string feed = Feed("f24-1-2-12345-x.xml", Inicio(
                Ev(1, 10, 0, 5, 102, q: new[] { "140=60", "141=50" }), Ev(1, 10, 0, 8, 101, x: 60, q: new[] { "140=70", "141=40" }),
                Ev(16, 10, 0, 12, 102, x: 90, q: new[] { "102=50", "103=10" }),
                Ev(17, 20, 10, 0, 201, q: new[] { "31=", "13=" }),
                Ev(18, 10, 20, 0, 102, eventId: 50), Ev(19, 10, 20, 0, 103, q: "55=50"),
                Ev(27, 20, 25, 0, q: new[] { "41=", "53=201" }),
                Ev(1, 20, 30, 0, 202, x: 40, q: new[] { "140=50", "141=50" }),
                Ev(30, 10, 45, 0), Ev(30, 20, 45, 0)));
            string db = Path.Combine(Dir, "CSharpParts_F24.Mdb");

            // 008's template, filled in as 008 and 038 fill it.
            Assert.Equal(0, Run("--database=\"dbpath\" --feed=\"xmlpath\"".Replace("dbpath", db).Replace("xmlpath", feed)));

            Assert.Equal("6 1 1 1 0 2 5", string.Join(" ", Tablas.Skip(1).Select(t => Sql("SELECT COUNT(*) FROM csharpparts_f24." + t))));
            Assert.Equal("2700 4 3", Sql("SELECT CONCAT_WS(' ', NSegundos1Parte, LSis, VSis) FROM csharpparts_f24.DatosGenerales"));
            Assert.Equal("57 65", Sql("SELECT GROUP_CONCAT(Resultado ORDER BY ID SEPARATOR ' ') FROM csharpparts_f24.JugadasFlow"));
            Assert.True(File.Exists(Path.Combine(Dir, "CSharpParts_F24_12345.log")));
        }

        [Theory]
        [InlineData("--feed=\"{0}\"")]                                   // no --database
        [InlineData("--database=\"{1}/NoSuchMatch.Mdb\" --feed=\"{0}\"")]  // no such match database
        public void F24toGarbetoDatabase_ExitsWith1(string args)
        {
            string feed = Feed("feed1.xml", Inicio());
            Assert.Equal(1, Run(string.Format(args, feed, Dir)));
        }

        [Fact]
        public void Qualifiers_FirstCopyKept_EmptyEndCoordinateIs50_AbsentOneReadsEmpty()
        {
            var doc = new XmlDocument();
            doc.LoadXml(Ev(1, 10, 0, 5, 101, q: new[] { "55=7", "55=8", "140=", "141=30" }));
            var ev = new SoccerEvent(doc.DocumentElement);

            Assert.True(ev.HasQualifier(55u));
            Assert.Equal("7", ev.GetQualifierValue(55));
            Assert.Equal("", ev.GetQualifierValue(3));
            Assert.Equal(new[] { 50f, 30f }, new[] { ev.EndX, ev.EndY });
        }

        [Fact]
        public void EventTypes_DeletedDropped_RecoveryStartsAMove_ShootOutPaired()
        {
            var p = Parse(
                Ev(1, 10, 1, 0, 102, q: new[] { "140=60", "141=50" }),
                Ev(43, 10, 1, 2, 102),
                Ev(49, 20, 1, 4, 202, x: 40),
                Ev(1, 20, 1, 6, 202, x: 40, q: new[] { "140=30", "141=50" }),
                Ev(30, 10, 45, 0),
                Ev(16, 10, 0, 0, 102, period: 5), Ev(10, 20, 0, 0, 201, period: 5, q: "9="),
                Ev(13, 20, 0, 30, 202, period: 5));

            Assert.DoesNotContain(p.SoccerEvents, e => e.TypeId == 43);
            Assert.Equal("8:58 5:65", string.Join(" ", p.Moves.Select(m => m.MoveInitCode + ":" + m.Result)));
            var kick = p.PenaltyKicks.Single();
            Assert.Equal("1 9 1 1", string.Join(" ", kick.KickingTeamCode, kick.KickingShirtNumber, kick.GoalkeeperShirtNumber, kick.Result));
            Assert.True(p.PenaltyKicks.HasPendingPenaltyEvent());
        }

        [Fact]
        public void LineUps_Cards_Substitutions()
        {
            var p = Parse(
                Ev(17, 20, 10, 0, 202, q: new[] { "32=", "13=" }),
                Ev(18, 10, 20, 0, 101, eventId: 50), Ev(19, 10, 20, 0, 103, q: "55=50"),
                Ev(18, 20, 21, 0, 202, eventId: 60),
                Ev(1, 20, 30, 0, 202, x: 40, q: new[] { "140=50", "141=50" }), Ev(30, 20, 45, 0));

            var home = p.Formation.Values.Where(j => j.TeamSide == 1).ToList();
            // Shirt:CodPuesto:keeper; 12 starts on the bench and comes on for the keeper.
            Assert.Equal("1:1:True 9:1:False 12:0:True", string.Join(" ", home.Select(j => j.ShirtNumber + ":" + j.GarbetoLineupPositionCode + ":" + j.IsGoalkeeper)));
            Assert.Equal(new[] { 4, 3 }, new[] { p.Formation.HomeTeamFormationId, p.Formation.AwayTeamFormationId });
            // A second yellow is the yellow and a red for SecondYellow (9); qualifier 13 is ProfessionalFoul (1).
            Assert.Equal("1:1 2:9", string.Join(" ", p.Bookings.Select(c => c.CardType + ":" + c.Reason)));
            var sub = p.TeamsSubstitutions.Single();
            Assert.Equal("12 1 Local FC", string.Join(" ", sub.PlayerOnShirtNumber, sub.PlayerOffShirtNumber, sub.TeamName));
            Assert.True(p.TeamsSubstitutions.HasPendingSubstitutionEvent());
            // The keeper who came on faces the later move.
            Assert.Equal(12, p.Moves.Single().OppositeGoalkeeperShirtNumber);
        }

        [Fact]
        public void Fouls_CardedFoulerGetsTheFouledPlayer_FoulEndsAtTheFreeKick_EndOfPeriodBeforeAnyMoveIsSkipped()
        {
            // Team 20 holds the ball and its player 202 (shirt 9) fouls 102 (shirt 9 of team 10): the foul is
            // recorded as committed by 202, and his yellow card names the fouled player.
            var p = Parse(
                Ev(1, 20, 1, 0, 203, x: 40, q: new[] { "140=45", "141=50" }),
                Ev(4, 10, 1, 5, 102, x: 45), Ev(4, 20, 1, 5, 202, outcome: 0, x: 55),
                Ev(17, 20, 1, 20, 202, q: new[] { "31=", "13=" }), Ev(30, 10, 45, 0));
            var card = p.Bookings.Single();
            Assert.Equal("9 9 Local FC", string.Join(" ", card.ShirtNumber, card.ProvokingShirtNumber, card.ProvokingTeam));
            // The foul ends where the free kick was won (x 45, y 50).
            var foul = p.Moves.SelectMany(m => m.Actions).Single(a => a.ActionType.TypeId == 62);  // foul committed
            Assert.Equal("4455 3240", foul.ResultX + " " + foul.ResultY);

            // A feed whose first half has no start event: its end is skipped and the second half is read.
            p = new ElvaNors(Feed("feed.xml", Inicio().Take(2).Concat(new[] { Ev(30, 10, 45, 0),
                Ev(32, 10, 45, 0, period: 2), Ev(1, 10, 46, 0, 102, period: 2, q: new[] { "140=60", "141=50" }), Ev(30, 10, 90, 0, period: 2) }).ToArray()),
                1001, "Local FC", 1002, "Visitante CF");
            p.Refresh();
            Assert.Equal("8:65", string.Join(" ", p.Moves.Select(m => m.MoveInitCode + ":" + m.Result)));
        }

        [Fact]
        public void Run_StartsWhereItsLengthWasMeasured()
        {
            // The first pass ends on the touch line (garbeto Y 0), so the run to the next pass is measured, and starts, from the pass's own start.
            var p = Parse(
                Ev(1, 10, 1, 0, 102, q: new[] { "140=60", "141=100" }),
                Ev(1, 10, 1, 5, 101, x: 80, q: new[] { "140=90", "141=50" }), Ev(30, 10, 45, 0));
            var run = p.Moves.Single().Actions.Single(a => a.ActionType is Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes.Running);
            Assert.Equal("4950 3240", run.X + " " + run.Y);
        }
    }
}
