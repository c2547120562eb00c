/*
 * Configures the global Serilog logger and remembers the config, text and JSON log file paths it
 * was built from. Initialize publishes the two log paths as environment variables, stores the
 * files and level, then replaces Log.Logger. A shared level switch lets LogLevel change verbosity
 * later without rebuilding the logger. CloseAndFlush should run before exit so buffered events are
 * written.
 */
using CyroVio.Logger.LibLogUtil.Logging;

using Serilog;
using Serilog.Core;
using Serilog.Events;
using Serilog.Exceptions;
using Serilog.Sinks.Email;

using System;
using System.IO;

namespace CyroVio.Logger.SerilogUtil
{
	public static class PZSerilog
	{
		/// <summary>
		/// Shared by every logger built here, so setting LogLevel takes effect at once on the live
		/// logger.
		/// </summary>
		private static readonly LoggingLevelSwitch _loggingLevelSwitch = new LoggingLevelSwitch(LogEventLevel.Information) { MinimumLevel = LogEventLevel.Information };

		public static LogLevel LogLevel
		{
			// Casts by numeric value in both directions, so the members of LogLevel must line up
			// with those of LogEventLevel.
			get => (LogLevel)_loggingLevelSwitch.MinimumLevel;
				set => _loggingLevelSwitch.MinimumLevel = (LogEventLevel)value; 
		}

		private static FileInfo _configFile; // Gets set in Initialize()

		public static FileInfo ConfigFile => _configFile; // Gets set in Initialize()
		private static void SetConfigFile(FileInfo file) => _configFile = file;

		private static FileInfo _textFile; // Gets set in Initialize()

		public static FileInfo TextFile => _textFile;
		private static void SetTextFile(FileInfo file) => _textFile = file;

		private static FileInfo _jsonFile; // Gets set in Initialize()

		public static FileInfo JsonFile => _jsonFile;
		private static void SetJsonFile(FileInfo file) => _jsonFile = file;


		/// <summary>
		/// Can be called again to rebuild the logger; each call replaces Log.Logger and the stored
		/// file paths.
		/// </summary>
		public static void Initialize(LogLevel logLevel, FileInfo configFile, FileInfo textFile, FileInfo jsonFile)
		{
			// Set before the logger is built so that settings read from the config file can refer
			// to these paths through environment variables.
			System.Environment.SetEnvironmentVariable("PZSERILOG_TEXTFILE", textFile.FullName);
			System.Environment.SetEnvironmentVariable("PZSERILOG_JSONFILE", jsonFile.FullName);

			LogLevel = logLevel;
			SetConfigFile(configFile);
			SetTextFile(textFile);
			SetJsonFile(jsonFile);

			// Reads the config file twice, the second time only for keys under the "ConfigFile"
			// prefix. The switch is applied after both reads, so it overrides any minimum level
			// set in the file.
			Log.Logger = new LoggerConfiguration()
				.ReadFrom.AppSettings(filePath: configFile.FullName)
				.ReadFrom.AppSettings("ConfigFile", configFile.FullName) // #2 config file
				.MinimumLevel.ControlledBy(_loggingLevelSwitch)
				.CreateLogger();

			// Update DateTime of LoggerReinitializeHelper whenever Initialize is called.
			LoggerReinitializeHelper.SetInitializeTime();
		}

		private static void Initialize(LogLevel logLevel, FileInfo configFile, FileInfo textFile, FileInfo jsonFile, string subject)
		{
			System.Environment.SetEnvironmentVariable("PZSERILOG_TEXTFILE", textFile.FullName);
			System.Environment.SetEnvironmentVariable("PZSERILOG_JSONFILE", jsonFile.FullName);

			LogLevel = logLevel;

			var connectionInfo = new EmailConnectionInfo()
			{
				MailServer = "mail.example",
				FromEmail = "notifications@mail.example",
				ToEmail = "notifications@mail.example",
				EmailSubject = $"NotificationEmail: {subject} in Application '{System.Environment.MachineName}'",
			};

			string outputTemplate = "{Timestamp:yyyy-MM-dd HH:mm:ss.fff} [{Level:u3}] " + Environment.NewLine +
						"[{ThreadId}][{Worker}] {Message:lj}{NewLine}{Exception}";

			// Console accepts Verbose, so the switch alone decides what reaches it. Each file
			// rolls daily or at 2,000,000 bytes and keeps 20 files. With blockWhenFull false,
			// events are dropped once 10,000 are queued. Email sends Warning and above in batches
			// of up to 100.
			Log.Logger = new LoggerConfiguration()
				.MinimumLevel.ControlledBy(_loggingLevelSwitch)
				.WriteTo.Console(restrictedToMinimumLevel: LogEventLevel.Verbose)
				.WriteTo.Async(a => a.File(
					path: textFile.FullName,
					rollingInterval: RollingInterval.Day,
					fileSizeLimitBytes: 2000000,
					outputTemplate: outputTemplate,
					retainedFileCountLimit: 20,
					flushToDiskInterval: TimeSpan.FromSeconds(30)),
					bufferSize: 10000,
					blockWhenFull: false)
				.WriteTo.Async(a => a.File(
					path: jsonFile.FullName,
					rollingInterval: RollingInterval.Day,
					fileSizeLimitBytes: 2000000,
					formatter: new Serilog.Formatting.Compact.RenderedCompactJsonFormatter(),
					retainedFileCountLimit: 20,
					flushToDiskInterval: TimeSpan.FromSeconds(30)),
					bufferSize: 10000,
					blockWhenFull: false)
				.WriteTo.Email(connectionInfo,
					restrictedToMinimumLevel: LogEventLevel.Warning,
					batchPostingLimit: 100
					)
				.Enrich.FromLogContext()
				.Enrich.WithAssemblyName()
				.Enrich.WithAssemblyVersion()
				.Enrich.WithExceptionDetails()
				.Enrich.WithMachineName()
				.Enrich.WithProcessId()
				.Enrich.WithProcessName()
				.Enrich.WithThreadId()
				.Enrich.WithEnvironmentUserName()
				.CreateLogger();

			if (System.Diagnostics.Debugger.IsAttached)
				System.Diagnostics.Debugger.Break();

			// Update DateTime of LoggerReinitializeHelper whenever Initialize is called.
			LoggerReinitializeHelper.SetInitializeTime();
		}


		/// <summary>
		/// Flushes the async file buffers and pending email batches.
		/// </summary>
		public static void CloseAndFlush() => Log.CloseAndFlush();
	}
}
