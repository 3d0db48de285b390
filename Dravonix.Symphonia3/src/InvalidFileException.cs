/*
 * An IOException subtype that only this assembly can construct. It adds no state of its own, so
 * the private deserialization constructor and the GetObjectData override both pass straight to the
 * base class.
 */
using System;
using System.Security.Permissions;
using Dravonix.Symphonia3;

namespace Dravonix.Symphonia3
{
	/// <summary>
	/// InvalidFileException.
	/// </summary>
	///
	[Serializable]
	public sealed class InvalidFileException : System.IO.IOException, System.Runtime.Serialization.ISerializable
	{
		internal InvalidFileException(String s) : base(s)
		{
		}

		internal InvalidFileException(String s, Exception e) : base(s, e)
		{
		}

		/// <summary>
		/// Called by runtime serialization when it rebuilds the exception from stored data.
		/// </summary>
		private InvalidFileException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : 
			base(info, context)
		{
			}

		[SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter=true)]
		/// <summary>
		/// Implement ISerializable
		/// </summary>
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, 
			System.Runtime.Serialization.StreamingContext context)
		{
			// The base writes the message and inner exception; nothing else needs saving.
			base.GetObjectData(info, context);
		}
	}
}
