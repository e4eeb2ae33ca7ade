/*
 * Base exception of the security classes; the corrupt and tampered storage exceptions derive from
 * it.
 */
using System;

namespace CallaNia.SecSystem.SecClasses
{
	public class DrarimexSecException : Exception
	{
		public DrarimexSecException(string message) : base(message)
		{
		}

		public DrarimexSecException(string message, Exception innerException) : base(message, innerException)
		{
		}
	}
}
