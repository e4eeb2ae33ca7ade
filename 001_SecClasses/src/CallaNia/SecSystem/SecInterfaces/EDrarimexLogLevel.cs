/*
 * Log levels, from no logging up to debug, numbered zero to four.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public enum EDrarimexLogLevel
	{
		eNone,
		eError,
		eWarning,
		eInfo,
		eDebug
	}
}
