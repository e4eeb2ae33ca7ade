/*
 * Asks a licence server for its version and a user's licences.
 */
using System.Collections;

namespace CallaNia.SecSystem.SecInterfaces
{
	public interface IDrarimexSecServiceMgr
	{
		int GetVersionId();
		IList GetAvailableLicenses(string userId);
	}
}
