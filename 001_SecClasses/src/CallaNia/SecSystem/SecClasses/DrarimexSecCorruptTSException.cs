namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>The licensing engine found its trusted storage corrupt.</summary>
	public class DrarimexSecCorruptTSException : DrarimexSecException
	{
		public DrarimexSecCorruptTSException(string message) : base(message)
		{
		}
	}
}
