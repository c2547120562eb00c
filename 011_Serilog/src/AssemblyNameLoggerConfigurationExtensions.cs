/*
 * Adds Serilog enrichers that attach the assembly name, the version or the informational version
 * as a property on every log event. Parameterless forms use the entry assembly, or the calling
 * assembly when there is none. Generic forms use the assembly that defines T. Both route to
 * private overloads that call WithProperty with destructuring off, using keys fetched from
 * StringCache.
 */
using System;
using System.Reflection;
using Serilog.Configuration;

#pragma warning disable RCS1163
#pragma warning disable IDE0060
namespace Serilog
{
	public static class AssemblyNameLoggerConfigurationExtensions
	{
		public static LoggerConfiguration WithAssemblyName(this LoggerEnrichmentConfiguration enrichmentConfiguration)
		{
			// When no entry assembly is available, fall back to the assembly that called this
			// extension.
			Assembly assembly = Assembly.GetEntryAssembly() ?? Assembly.GetCallingAssembly();
			return WithAssemblyName(enrichmentConfiguration, assembly);
		}

		/// <summary>
		/// Uses T's defining assembly, whichever assembly calls, which avoids relying on the entry
		/// assembly.
		/// </summary>
		public static LoggerConfiguration WithAssemblyName<T>(this LoggerEnrichmentConfiguration enrichmentConfiguration)
		{
			return WithAssemblyName(enrichmentConfiguration, typeof(T).Assembly);
		}

		public static LoggerConfiguration WithAssemblyVersion(this LoggerEnrichmentConfiguration enrichmentConfiguration, bool useSemVer = false)
		{
			Assembly assembly = Assembly.GetEntryAssembly() ?? Assembly.GetCallingAssembly();
			return WithAssemblyVersion(enrichmentConfiguration, assembly, useSemVer);
		}

		public static LoggerConfiguration WithAssemblyVersion<T>(this LoggerEnrichmentConfiguration enrichmentConfiguration, bool useSemVer = false)
		{
			return WithAssemblyVersion(enrichmentConfiguration, typeof(T).Assembly, useSemVer);
		}

		public static LoggerConfiguration WithAssemblyInformationalVersion(this LoggerEnrichmentConfiguration enrichmentConfiguration)
		{
			Assembly assembly = Assembly.GetEntryAssembly() ?? Assembly.GetCallingAssembly();
			return WithAssemblyInformationalVersion(enrichmentConfiguration, assembly);
		}

		public static LoggerConfiguration WithAssemblyInformationalVersion<T>(this LoggerEnrichmentConfiguration enrichmentConfiguration)
		{
			return WithAssemblyInformationalVersion(enrichmentConfiguration, typeof(T).Assembly);
		}

		private static LoggerConfiguration WithAssemblyName(this LoggerEnrichmentConfiguration configuration, Assembly assembly)
		{
			// Passing false stores the name as a plain scalar, not a destructured object.
			return configuration.WithProperty(StringCache.GetString(-1123688454), assembly.GetName().Name, false);
		}

		private static LoggerConfiguration WithAssemblyVersion(this LoggerEnrichmentConfiguration configuration, Assembly assembly, bool useSemVer)
		{
			// Read from the assembly's name, so it is the assembly version, not the file or
			// informational version.
			Version version = assembly.GetName().Version;
			string versionText = (useSemVer ? string.Format(StringCache.GetString(-1123688481), version.Major, version.Minor, version.Build) : string.Format(StringCache.GetString(-1123688471), version));
			return configuration.WithProperty(StringCache.GetString(-1123688499), versionText, false);
		}

		private static LoggerConfiguration WithAssemblyInformationalVersion(this LoggerEnrichmentConfiguration configuration, Assembly assembly)
		{
			// The assembly must carry AssemblyInformationalVersionAttribute; without it this line
			// throws.
			string informationalVersion = assembly.GetCustomAttribute<AssemblyInformationalVersionAttribute>().InformationalVersion;
			// Uses the same property key as the version enricher, so only one value survives if
			// both are configured.
			return configuration.WithProperty(StringCache.GetString(-1123688499), informationalVersion, false);
		}
	}
}
#pragma warning restore RCS1163
#pragma warning restore IDE0060
