using System;
using System.Globalization;
using System.Runtime.Serialization;

namespace Dravonix.Symphonia3
{
	/// <summary>
	/// Indicates an error with the Symphonia 3 Key
	/// </summary>
	[Serializable]
	public sealed class InvalidKeyException : ApplicationException, ISerializable
	{
		/// <summary>
		/// These texts are the messages passed to the constructors; the Calendar overload always
		/// uses DemoKeyExpired.
		/// </summary>
		internal const string PropertiesFileNotFound = "Properties File Not Found";
		internal const string DemoKeyExpired = "Your demonstration period has expired, Please Contact Dravonix Health Sales for a Key";
		internal const string InvalidKey = "Your key is not a valid Symphonia 3 key. Please Contact Dravonix Health Sales for a key.";

		/// <summary>
		/// Initialize this error with a message.
		/// </summary>
		/// <param name="err">The message.</param>
		internal InvalidKeyException( string err ) : base( err ) { }
		/// <summary>
		/// Initialize this error with an expiration date
		/// </summary>
		/// <param name="time">The expiration time.</param>
		internal InvalidKeyException( Calendar time ) : base( DemoKeyExpired ) { }
		/// <summary>
		/// Initialize this error with a message and cause.
		/// </summary>
		/// <param name="err">The message.</param>
		/// <param name="cause">The cause.</param>
		internal InvalidKeyException(string err, Exception cause ) : base( err, cause ) { }

		/// <summary>
		/// Needed so that binary deserialization can rebuild the exception; the class adds no state
		/// of its own, so the base data is enough.
		/// </summary>
		private InvalidKeyException( SerializationInfo info, StreamingContext context ) : base( info, context ) { }

		/// <summary>
		/// The override adds nothing beyond the base data and repeats the demand that only
		/// serialization formatters may call it.
		/// </summary>
		[System.Security.Permissions.SecurityPermission( System.Security.Permissions.SecurityAction.Demand, SerializationFormatter=true )] 
		public override void GetObjectData( SerializationInfo info, StreamingContext context )
		{
			base.GetObjectData (info, context);
		}
	} // class InvalidKeyException
}
