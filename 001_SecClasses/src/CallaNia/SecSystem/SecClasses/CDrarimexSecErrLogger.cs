using System;
using System.IO;
using CallaNia.SecSystem.SecInterfaces;

namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>Writes the security system's log file, up to the configured log level.</summary>
	public static class CDrarimexSecErrLogger
	{
		public static string LogFilePath { get; set; }
		public static EDrarimexLogLevel LogLevel { get; set; } = EDrarimexLogLevel.eWarning;

		public static void Log(string source, string message, EDrarimexLogLevel level)
		{
			if (level == EDrarimexLogLevel.eNone || level > LogLevel || string.IsNullOrEmpty(LogFilePath))
			{
				return;
			}
			try
			{
				File.AppendAllText(LogFilePath, string.Format("{0:u} {1} {2}: {3}{4}", DateTime.Now, level, source, message, Environment.NewLine));
			}
			catch (Exception)
			{
				// A log that cannot be written must not stop the operation that logs.
			}
		}
	}
}
