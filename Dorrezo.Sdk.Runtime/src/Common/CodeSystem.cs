using System;

namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// Information regarding an identifier that identifies a particular coding or naming system.
	/// </summary>
	[Serializable]
	public sealed class CodeSystem
	{
		private string _SystemId;
		private string _Version;
		private string _SystemName;

		public CodeSystem()
		{}

		public CodeSystem(string systemId)
		{
			_SystemId = systemId;
		}

		public CodeSystem(string systemId, string version)
			: this(systemId)
		{
			_Version = version;
		}

		public CodeSystem(string systemId, string version, string systemName)
			: this(systemId, version)
		{
			_SystemName = systemName;
		}

		/// <summary>
		/// A unique identifier which uniquely establishes the namespace for the code system.
		/// </summary>
		public string SystemId
		{
			get
			{
				return _SystemId;
			}
			set
			{
				_SystemId = value;
			}
		}

		/// <summary>
		/// A version number associated with the code system.
		/// </summary>
		public string Version
		{
			get
			{
				return _Version;
			}
			set
			{
				_Version = value;
			}
		}

		/// <summary>
		/// OPTIONAL identification of the code system for conveying additional metadata about the system.
		/// </summary>
		public string SystemName
		{
			get
			{
				return _SystemName;
			}
			set
			{
				_SystemName = value;
			}
		}

        override public bool Equals(Object obj)
        {
            // A null argument counts as equal when both the id and the version here are null.
            if (obj == null)
                // If this object is also null return true, otherwise return false
                return (_SystemId==null && _Version==null);

            CodeSystem testObj = obj as CodeSystem;
            if (testObj == null) return false;

            // Only the id and the version are compared; two null fields count as a match.
            return ((testObj._SystemId == _SystemId || (_SystemId != null && _SystemId.Equals(testObj._SystemId)))
                 && (testObj._Version == _Version || (_Version != null && _Version.Equals(testObj._Version))));
				 // do not consider the optional system name
        }

        override public Int32 GetHashCode()
        {
            // The hash comes from the id and the version, the same fields that Equals compares.
            return (_SystemId == null ? 0 : _SystemId.GetHashCode())
                 ^ (_Version == null ? 0 : _Version.GetHashCode());
        }
	}
}
