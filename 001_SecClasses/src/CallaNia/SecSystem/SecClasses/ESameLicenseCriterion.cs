/*
 * Defines three internal criterion values; eNone is first, so it gets the implicit value zero.
 */
namespace CallaNia.SecSystem.SecClasses
{
	internal enum ESameLicenseCriterion
	{
		eNone,
		eDitto,
		eSerialNumber
	}
}
