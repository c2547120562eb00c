/*
 * Tests PZSerilog end to end and checks the assembly enrichers on their own. PZSerilogTests gives
 * each test its own temp folder and writes an appSettings file there. Its serilog: keys feed a
 * text file with a short level-first template, and its ConfigFile: keys feed a compact JSON file.
 * Logging then goes through LibLog's ILog. AssemblyEnricherTests uses no files: it builds a
 * Serilog logger with one enricher and an in-memory sink, then inspects the properties of the last
 * event.
 */
using CyroVio.Logger.LibLogUtil.Logging;

using Serilog;
using Serilog.Configuration;
using Serilog.Core;
using Serilog.Events;

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using Xunit;

namespace CyroVio.Logger.SerilogUtil.Tests
{
	/// <summary>PZSerilog set up from an appSettings file, logged to through LibLog's ILog.</summary>
	public class PZSerilogTests : IDisposable
	{
		/// <summary>
		/// The GUID keeps the folders of separate runs apart. xUnit creates a new instance per
		/// test, so the constructor and Dispose bracket each test.
		/// </summary>
		private readonly string _folder = Path.Combine(Path.GetTempPath(), "PZSerilogTests-" + Guid.NewGuid().ToString("N"));

		public PZSerilogTests() => Directory.CreateDirectory(_folder);

		public void Dispose() => Directory.Delete(_folder, true);

		private ILog Initialize(LogLevel level, string textFile, string jsonFile)
		{
			var configFile = new FileInfo(Path.Combine(_folder, "PZSerilog.config"));
			File.WriteAllText(configFile.FullName, @"<configuration><appSettings>
  <add key=""serilog:using:File"" value=""Serilog.Sinks.File"" />
  <add key=""serilog:write-to:File.path"" value=""%PZSERILOG_TEXTFILE%"" />
  <add key=""serilog:write-to:File.outputTemplate"" value=""{Level:u3} {Message:lj}{NewLine}"" />
  <add key=""ConfigFile:serilog:using:File"" value=""Serilog.Sinks.File"" />
  <add key=""ConfigFile:serilog:write-to:File.path"" value=""%PZSERILOG_JSONFILE%"" />
  <add key=""ConfigFile:serilog:write-to:File.formatter"" value=""Serilog.Formatting.Compact.CompactJsonFormatter, Serilog.Formatting.Compact"" />
</appSettings></configuration>");
			// Relative names are joined to the test folder, and the test itself never creates the
			// logs subfolder.
			PZSerilog.Initialize(level, configFile, new FileInfo(Path.Combine(_folder, textFile)), new FileInfo(Path.Combine(_folder, jsonFile)));
			return LogProvider.GetLogger("Test");
		}

		[Fact]
		public void FilesAreWrittenWhereTheSettingsSay()
		{
			ILog logger = Initialize(LogLevel.Info, "logs/app.txt", "logs/app.json");
			logger.InfoFormat("Hello {0}", 42);
			PZSerilog.CloseAndFlush();
			// Logging after CloseAndFlush must not throw or reach the file, which holds only the
			// Hello line.
			logger.Info("after close");

			Assert.Equal(Path.Combine(_folder, "logs", "app.txt"), PZSerilog.TextFile.FullName);
			Assert.Equal("INF Hello 42" + Environment.NewLine, File.ReadAllText(PZSerilog.TextFile.FullName));
			string json = File.ReadAllText(Path.Combine(_folder, "logs", "app.json"));
			Assert.StartsWith("{\"@t\":", json);
			// Compact JSON keeps the message template, the positional argument as property 0 and
			// the logger Name, Test.
			Assert.Contains("\"@mt\":\"Hello {0}\",\"0\":42,\"Name\":\"Test\"}", json);
		}

		[Theory]
		[InlineData(LogLevel.Trace, "VRB,DBG,INF,WRN,ERR,FTL")]
		[InlineData(LogLevel.Debug, "DBG,INF,WRN,ERR,FTL")]
		[InlineData(LogLevel.Warn, "WRN,ERR,FTL")]
		[InlineData(LogLevel.Fatal, "FTL")]
		public void LevelSwitchChangesWhatIsWrittenLive(LogLevel newLevel, string writtenAfterSwitch)
		{
			// Setup starts at Info, so the Debug line before the switch is dropped.
			ILog logger = Initialize(LogLevel.Info, "log.txt", "log.json");
			logger.Debug("before");
			logger.Info("before");
			PZSerilog.LogLevel = newLevel;
			Assert.Equal(newLevel, PZSerilog.LogLevel);
			// Every LogLevel is logged once after the switch. The assertion collects the
			// three-letter prefix the template writes, where Trace shows as VRB and Fatal as FTL.
			foreach (LogLevel level in Enum.GetValues(typeof(LogLevel)))
				logger.Log(level, () => "after");
			PZSerilog.CloseAndFlush();

			string[] lines = File.ReadAllLines(PZSerilog.TextFile.FullName);
			Assert.Equal(new[] { "INF before" }, lines.Where(l => l.EndsWith("before")));
			Assert.Equal(writtenAfterSwitch, string.Join(",", lines.Where(l => l.EndsWith("after")).Select(l => l.Substring(0, 3))));
		}
	}

	/// <summary>The assembly name / version / informational version enrichers.</summary>
	public class AssemblyEnricherTests
	{
		private sealed class Collector : ILogEventSink
		{
			public LogEvent Last;
			public void Emit(LogEvent logEvent) => Last = logEvent;
		}

		private static IReadOnlyDictionary<string, LogEventPropertyValue> Enriched(Func<LoggerEnrichmentConfiguration, LoggerConfiguration> enrich)
		{
			var collector = new Collector();
			// Disposing the logger finishes it before the properties are read. Collector keeps
			// only the last event.
			using (var logger = enrich(new LoggerConfiguration().WriteTo.Sink(collector).Enrich).CreateLogger())
				logger.Information("event");
			return collector.Last.Properties;
		}

		[Fact]
		public void EnrichersAddTheAssemblysValues()
		{
			// The property names and the version formats are hidden strings: their accessor hands back the number.
			const string nameKey = "-1123688454", versionKey = "-1123688499";
			var named = Enriched(e => e.WithAssemblyName<LoggerConfiguration>());
			Assert.Equal("\"Serilog\"", named[nameKey].ToString());

			Assert.Equal("\"-1123688471\"", Enriched(e => e.WithAssemblyVersion<LoggerConfiguration>())[versionKey].ToString());
			Assert.Equal("\"-1123688481\"", Enriched(e => e.WithAssemblyVersion<LoggerConfiguration>(useSemVer: true))[versionKey].ToString());

			// The informational version is read from the Serilog assembly at run time, so the
			// expected property follows the referenced package.
			string informational = typeof(LoggerConfiguration).Assembly.GetCustomAttribute<AssemblyInformationalVersionAttribute>().InformationalVersion;
			Assert.StartsWith("4.3.0", informational);
			Assert.Equal("\"" + informational + "\"", Enriched(e => e.WithAssemblyInformationalVersion<LoggerConfiguration>())[versionKey].ToString());
		}
	}
}
