/*
 * Defines four public record-type values numbered zero to three in order, with eTSRecordType_None
 * as zero.
 */
namespace CallaNia.SecSystem.SecClasses
{
	public enum ETSRecordType
	{
		eTSRecordType_None,
		eTSRecordType_Deactivation,
		eTSRecordType_BorrowIn,
		eTSRecordType_BorrowOut,
	}
}
