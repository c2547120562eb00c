/*
 * Stores the local time of the latest SetInitializeTime call in a private field.
 */
using System;

namespace CyroVio.Logger.SerilogUtil
{
	public static class LoggerReinitializeHelper
	{
		private static DateTime _initializeTime; // Gets set in PZSerilog.Initialize()

		public static void SetInitializeTime() => _initializeTime = DateTime.Now;
	}
}
