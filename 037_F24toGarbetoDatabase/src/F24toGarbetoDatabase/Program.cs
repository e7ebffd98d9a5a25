/*
 * Command-line importer that reads a feed file through ElvaNors and writes its formation,
 * bookings, substitutions, special events, penalty kicks, moves and period data into a database
 * through GarbetoDatabaseWriter. Main parses the database and feed arguments, configures log4net
 * with a log file named from both paths, then runs ProcessEvents. The process exit code is 0 on
 * success and 1 when an argument is missing or ProcessEvents throws.
 */
using log4net;
using log4net.Config;
using Garvalor.Feed.Parsers.EventDetails.Garbeto;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data;
using Garvalor.Utils.Commandline;
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;

namespace F24toGarbetoDatabase
{
   class Program
   {
      private static ILog _logger;
      private static string _startupPath;
      
      static void Main(string[] args)
      {
         Console.WriteLine("F24 to Garbeto database started");
         // The directory of the entry assembly, so log-config.xml is looked up beside the
         // executable rather than in the working directory.
         _startupPath = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);

         Arguments argumentParser = new Arguments(args);
         string databasePath = argumentParser["database"];
         string feedPath = argumentParser["feed"];
         int exitCode = 0;

         // Must run before any _logger call, since _logger stays null until ConfigureLogger
         // assigns it.
         ConfigureLogger(Path.Combine(_startupPath, "log-config.xml"), databasePath, feedPath);

         _logger.Info("[APPLICATION START]");
         _logger.Info(string.Format("Initializing {0} v{1}.{2}.{3}.{4}",
            "F24toGarbetoDatabase",
            Assembly.GetEntryAssembly().GetName().Version.Major,
            Assembly.GetEntryAssembly().GetName().Version.Minor,
            Assembly.GetEntryAssembly().GetName().Version.Build,
            Assembly.GetEntryAssembly().GetName().Version.Revision));

         _logger.Info(string.Format("[COMMANDLINE] {0}", string.Join(" ", args, 0, args.Count())));
         // Both values are required, given for example as --database=path or --feed path; if
         // either is missing nothing is read or written.
         if (databasePath != null && feedPath != null)
         {
            _logger.Info(string.Format("[COMMANDLINE PARAMS PARSED] database={0} feed={1}", databasePath, feedPath));
            try
            {
               ProcessEvents(databasePath, feedPath);
            }
            catch (Exception ex)
            {
               // Any exception from ProcessEvents is logged and reported through the exit code
               // instead of ending the process with an unhandled exception.
               exitCode = 1;
               _logger.Error("[UNHANDLED EXCEPTION]", ex);
            }
         }
         else
         {
            exitCode = 1;
            _logger.Error(string.Format("[INVALID COMMANDLINE] missing one or more argument(s) --database={0} --feed={1}", databasePath, feedPath));
         }

         Console.WriteLine("F24 to Garbeto database end");
         // Main returns void, so the result is passed to the process through Environment.ExitCode.
         Environment.ExitCode = exitCode;
      }

      private static void ProcessEvents(string databasePath, string feedPath)
      {
         GarbetoDatabaseWriter databaseWriter = new GarbetoDatabaseWriter(databasePath);
         // Must open before ElvaNors is built, because the team ids and names are read from the
         // database.
         databaseWriter.Open();
         ElvaNors elvaNors = new ElvaNors(feedPath, databaseWriter.HomeTeamId, databaseWriter.HomeTeamName, databaseWriter.AwayTeamId, databaseWriter.AwayTeamName);
         elvaNors.Refresh();

         if (_logger.IsDebugEnabled)
         {
             _logger.Debug("[DATABASE] Writing content of the database started");
         }

         databaseWriter.Write(elvaNors.Formation);

         databaseWriter.Write(elvaNors.Bookings);
         databaseWriter.Write(elvaNors.TeamsSubstitutions);
         // Checked only after the substitutions are written; unmatched coupled events are logged
         // as an error but do not stop the import or change the exit code.
         if (elvaNors.TeamsSubstitutions.HasPendingSubstitutionEvent())
         {
         _logger.Error("Not all coupled substitution events have been matched");  
         }

         databaseWriter.Write(elvaNors.SpecialEvents);
         databaseWriter.Write(elvaNors.PenaltyKicks);
         if (elvaNors.PenaltyKicks.HasPendingPenaltyEvent())
         {
         _logger.Error("Not all penalties have been matched with opposite team event");
         }

         databaseWriter.Write(elvaNors.Moves);

          // Durations of periods 1 to 4 and both formation ids are sent to UpdateGeneralData as a
          // single comma-separated name=value string.
          var data = string.Format("NSegundos1Parte={0}, NSegundos2Parte={1}, NSegundos3Parte={2}, NSegundos4Parte={3}, LSis={4}, VSis={5}",
              elvaNors.GetPeriodDuration(1), elvaNors.GetPeriodDuration(2), elvaNors.GetPeriodDuration(3), elvaNors.GetPeriodDuration(4),
              elvaNors.Formation.HomeTeamFormationId, elvaNors.Formation.AwayTeamFormationId);
          databaseWriter.UpdateGeneralData(data);

         if (_logger.IsDebugEnabled)
         {
             _logger.Debug("[DATABASE] Writing content of the database completed");
         }
         databaseWriter.Close();

         _logger.Info(string.Format("Parsed {0} events", elvaNors.SoccerEvents.Count));
         _logger.Info(string.Format("Found {0} moves", elvaNors.Moves.Count));
         databaseWriter = null;
         elvaNors = null;
      }

      private static void ConfigureLogger(string configPath, string databasePath, string xmlPath)
      {
         // Relative fallback, resolved against the working directory, used when either path is
         // missing. Example: database C:\d\match.mdb and feed a-b-c-12345-e.xml give
         // C:\d\match_12345.log.
         string logPath = "error.log";
         if (databasePath != null && xmlPath != null)
         {
            logPath = Path.Combine(
               Path.GetDirectoryName(databasePath),
               string.Format("{0}_{1}.log", Path.GetFileNameWithoutExtension(databasePath), GetGameId(Path.GetFileNameWithoutExtension(xmlPath))));
         }

         // Set before XmlConfigurator.Configure so the configuration can read the property when it
         // builds its appenders.
         log4net.GlobalContext.Properties["SingleLogPath"] = logPath;
         XmlConfigurator.Configure(new FileInfo(configPath));
         _logger = LogManager.GetLogger("ImporterLog");

         // With a debugger attached the root level drops to Debug, so the debug messages in
         // ProcessEvents are written.
         if (Debugger.IsAttached)
         {
            var repo = (log4net.Repository.Hierarchy.Hierarchy)LogManager.GetRepository();
            //Set the debug threshold to 'DEBUG' level.
            repo.Root.Level = log4net.Core.Level.Debug;
         }
      }

      /// <summary>
      /// Returns 0 unless the name splits into exactly five dash-separated parts and the fourth
      /// parses as an int; a failed TryParse also leaves 0.
      /// </summary>
      private static int GetGameId(string fileName)
      {
         string[] splittedName = fileName.Split('-');
         int gameId = 0;
         if (splittedName.Length == 5)
         {
            int.TryParse(splittedName[3], out gameId);
         }
         return gameId;
      }
   }
}
