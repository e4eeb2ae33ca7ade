namespace CallaNia.SecSystem.SecInterfaces
{
	/// <summary>
	/// Lock types: 1 to 12 are the locking devices of a machine (the values the lock type
	/// descriptions name), the others the ways a licence is locked.
	/// </summary>
	public enum EDrarimexLockType
	{
		DRARIMEX_HARDWARE = 1,
		DRARIMEX_HARDWARE2 = 2,
		DRARIMEX_FLOATING = 3,
		DRARIMEX_MACADDRESS = 4,
		LockType4 = 4,
		DRARIMEX_HARDWARE3 = 5,
		DRARIMEX_FLOATING3 = 6,
		DRARIMEX_HARDWARE5 = 7,
		DRARIMEX_HARDWAREWLAN = 8,
		LockType12 = 12,
		EDPT_NODELOCK_MAC = 101,
		EDPT_NODELOCK_IONITOR = 102,
		EDPT_DONGLE_SIMPLE = 103,
		EDPT_DONGLE_STRICT = 104,
		EDPT_DONGLE_OEM = 105,
		EDPT_DONGLE_EXTENDED_DEV = 106,
		GSL4BRW_DONGLE = 107,
		EDPT_DONGLE_FLOATING_NETWORK = 108,
		EDPT_DONGLE_FLOATING_STRICT = 109,
		eLT_NETWORK_CLIENT = 110
	}
}
