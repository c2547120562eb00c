/*
 * Exception thrown when an enum attribute lookup fails; each constructor hands its message, inner
 * exception or serialization data straight to Exception.
 */
using System;
using System.Runtime.Serialization;

namespace CyroVio.CodingTools
{
	[Serializable]
	public class AttributeException : Exception
	{
		public AttributeException(string message)
			: base(message)
		{
		}

		public AttributeException(string message, Exception innerException)
			: base(message, innerException)
		{
		}

		protected AttributeException(SerializationInfo serializationInfo, StreamingContext streamingContext)
			: base(serializationInfo, streamingContext)
		{
		}

		public AttributeException()
		{
		}
	}
}
