namespace CallaNia.SecSystem.SecClasses
{
	/// <summary>The licensing engine found its trusted storage tampered with.</summary>
	public class DrarimexSecTamperedTSException : DrarimexSecException
	{
		public DrarimexSecTamperedTSException(string message) : base(message)
		{
		}
	}
}
