/*
 * Whether a licence is node-locked or floating; node-locked is zero, the default.
 */
namespace CallaNia.SecSystem.SecInterfaces
{
	public enum ELicenseType
	{
		ELICENSE_TYPE_NODELOCKED,
		ELICENSE_TYPE_FLOATING
	}
}
