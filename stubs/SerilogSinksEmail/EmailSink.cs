// Stand-in for the Serilog.Sinks.Email package (WriteTo.Email), which the NuGet feed here does not
// serve: a sink that collects events at or above the given level and sends them in batches, one
// mail per batch, with System.Net.Mail to EmailConnectionInfo.MailServer.
using Serilog.Configuration;
using Serilog.Core;
using Serilog.Events;
using Serilog.Formatting.Display;
using Serilog.Sinks.Email;

using System.Collections.Generic;
using System.IO;
using System.Net.Mail;
using System.Threading.Tasks;

namespace Serilog
{
	public static class LoggerConfigurationEmailExtensions
	{
		public static LoggerConfiguration Email(this LoggerSinkConfiguration loggerSinkConfiguration, EmailConnectionInfo connectionInfo,
			LogEventLevel restrictedToMinimumLevel = LevelAlias.Minimum, int batchPostingLimit = 100)
		{
			return loggerSinkConfiguration.Sink(new EmailSink(connectionInfo),
				new BatchingOptions { BatchSizeLimit = batchPostingLimit }, restrictedToMinimumLevel);
		}
	}

	internal class EmailSink : IBatchedLogEventSink
	{
		private readonly EmailConnectionInfo _connectionInfo;
		private readonly MessageTemplateTextFormatter _formatter =
			new MessageTemplateTextFormatter("{Timestamp:yyyy-MM-dd HH:mm:ss.fff zzz} [{Level}] {Message}{NewLine}{Exception}");

		public EmailSink(EmailConnectionInfo connectionInfo) => _connectionInfo = connectionInfo;

		public Task EmitBatchAsync(IReadOnlyCollection<LogEvent> batch)
		{
			var body = new StringWriter();
			foreach (LogEvent logEvent in batch)
				_formatter.Format(logEvent, body);

			using (var client = new SmtpClient(_connectionInfo.MailServer))
			using (var message = new MailMessage(_connectionInfo.FromEmail, _connectionInfo.ToEmail, _connectionInfo.EmailSubject, body.ToString()))
				client.Send(message);
			return Task.CompletedTask;
		}

		public Task OnEmptyBatchAsync() => Task.CompletedTask;
	}
}
