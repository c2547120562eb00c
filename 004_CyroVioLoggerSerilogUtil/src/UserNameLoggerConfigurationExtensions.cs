using Serilog;
using Serilog.Configuration;

namespace CyroVio.Logger.SerilogUtil
{
	internal static class UserNameLoggerConfigurationExtensions
	{
		// No served package has WithUserName: it adds the user name of the process, as the
		// environment enricher does.
		public static LoggerConfiguration WithUserName(this LoggerEnrichmentConfiguration enrichmentConfiguration) =>
			enrichmentConfiguration.WithEnvironmentUserName();
	}
}
