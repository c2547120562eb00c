/*
 * Demonstrates PZSerilog by rebuilding a temp folder, writing an appSettings file into it and
 * initializing logging to a text file and a JSON file at Info level. It logs through a LibLog ILog
 * before and after raising the level to Debug, then flushes and prints both files. The first Debug
 * line is dropped because the level is still Info. The second one is written because changing
 * LogLevel takes effect immediately for the existing logger. CloseAndFlush must run before the
 * files are read, so that every event reaches disk.
 */
using CyroVio.Logger.LibLogUtil.Logging;

using System;
using System.IO;

namespace CyroVio.Logger.SerilogUtil.Example
{
	internal static class Program
	{
		// The plainest appSettings file: the "serilog:" keys write the text file, the "ConfigFile:serilog:"
		// keys (read by PZSerilog's second ReadFrom.AppSettings) write the JSON file.
		private const string Settings = @"<?xml version=""1.0"" encoding=""utf-8""?>
<configuration>
  <appSettings>
    <add key=""serilog:using:File"" value=""Serilog.Sinks.File"" />
    <add key=""serilog:write-to:File.path"" value=""%PZSERILOG_TEXTFILE%"" />
    <add key=""serilog:using:AssemblyName"" value=""Serilog.Enrichers.AssemblyName"" />
    <add key=""serilog:enrich:WithAssemblyName"" />
    <add key=""serilog:enrich:WithAssemblyVersion"" />
    <add key=""ConfigFile:serilog:using:File"" value=""Serilog.Sinks.File"" />
    <add key=""ConfigFile:serilog:write-to:File.path"" value=""%PZSERILOG_JSONFILE%"" />
    <add key=""ConfigFile:serilog:write-to:File.formatter"" value=""Serilog.Formatting.Compact.CompactJsonFormatter, Serilog.Formatting.Compact"" />
  </appSettings>
</configuration>
";

		private static void Main()
		{
			// Deleting and recreating the folder gives each run empty log files.
			string folder = Path.Combine(Path.GetTempPath(), "PZSerilogExample");
			if (Directory.Exists(folder))
				Directory.Delete(folder, true);
			Directory.CreateDirectory(folder);
			var configFile = new FileInfo(Path.Combine(folder, "PZSerilog.config"));
			// The settings go to disk because Initialize takes the config as a FileInfo.
			File.WriteAllText(configFile.FullName, Settings);

			PZSerilog.Initialize(LogLevel.Info, configFile,
				new FileInfo(Path.Combine(folder, "log.txt")), new FileInfo(Path.Combine(folder, "log.json")));
			ILog logger = LogProvider.GetLogger("Example");

			logger.InfoFormat("Info at level {0}", PZSerilog.LogLevel);
			logger.DebugFormat("Debug at level {0} (not written)", PZSerilog.LogLevel);
			PZSerilog.LogLevel = LogLevel.Debug;
			logger.InfoFormat("Info at level {0}", PZSerilog.LogLevel);
			logger.DebugFormat("Debug at level {0}", PZSerilog.LogLevel);
			PZSerilog.CloseAndFlush();

			Console.WriteLine("== " + PZSerilog.TextFile.FullName);
			Console.Write(File.ReadAllText(PZSerilog.TextFile.FullName));
			Console.WriteLine("== " + PZSerilog.JsonFile.FullName);
			Console.Write(File.ReadAllText(PZSerilog.JsonFile.FullName));
		}
	}
}
