using System;
using System.Xml.Serialization;
using Dorrezo.Sdk.Runtime;

namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// A identifier for a specific instance of an something (information object, 
	/// participation, role, etc.).  This identifier typically consists of a unique 
	/// character-based extension and an optional root part.
	/// <p>
	/// Example:
	/// 110-7 is an identifier that identifies a specific information object in 
	/// ONC’s HL7 RIM UID assignment vocabulary. The ‘110’ part of the identifier identifies 
	/// the domain whereas the ‘7’ component of the identifier refers to the specific 
	/// class in the RIM.
	/// </p>
	/// </summary> 
	[Serializable()]
	public class InstanceIdentifier
	{
		private string _Root;

		private string _Extension;
	
		/// <summary>
		/// Creates a new instance with no root or extension.
		/// </summary>
		public InstanceIdentifier() : this(null, null)
		{}

		/// <summary>
		/// Creates a new instance with the given root and extension.
		/// </summary>
		/// <param name="root">The root of the identifier</param>
		/// <param name="extension">The extension of the identifier</param>
		public InstanceIdentifier(string root, string extension)
		{
			_Root = root;
			_Extension = extension;
		}

		/// <summary>
		/// The root (“domain”) of the identifier (e.g., the root of 110-7 is ‘110’).
		/// </summary>
		public virtual string Root
		{
			get
			{
				return _Root;
			}
			set
			{
				_Root = value;
			}
		}

		/// <summary>
		/// The extension of the identifier (e.g., the extension of 110-7 is ‘7’).
		/// </summary>
		public virtual string Extension
		{
			get
			{
				return _Extension;
			}
			set
			{
				_Extension = value;
			}
		}

		public override string ToString() 
		{
			return "(extension="+Extension+",root="+Root+")";
		}

		/// <summary>
		/// The hash is built from the same extension and root that Equals compares, so equal
		/// identifiers hash alike.
		/// </summary>
		public override int GetHashCode()
		{
			return ToString().GetHashCode();
		}

		public override bool Equals(Object obj)
		{
			if (obj == null)
			{
				return false;
			}
			// An object that is not an InstanceIdentifier is never equal to this one.
			InstanceIdentifier specifiedValue = obj as InstanceIdentifier;
			if (specifiedValue == null)
			{
				return false;
			}
			return (this.Extension == specifiedValue.Extension)
					&& (this.Root == specifiedValue.Root);
		}
	}
}
