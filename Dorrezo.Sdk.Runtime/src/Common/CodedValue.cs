/*
 * Pairs a code string with the code system it comes from, plus a vocabulary identifier that plays
 * no part in equality, hashing or text output. Equals first matches the codes and then the
 * systems, deferring to CodeSystem.Equals, which compares only id and version. ToString renders
 * the code followed by any system details in parentheses.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace Dorrezo.Sdk.Common
{
	[Serializable()]
	public sealed class CodedValue
	{
		private CodeSystem _System;
		private string _Code;
		private VocabularyIdentifier _Identifier;

		public CodedValue()
		{ }

		public CodedValue(string code)
			: this()
		{
			_Code = code;
		}

		public CodedValue(string code, CodeSystem system)
			: this(code)
		{
			_System = system;
		}

		public CodeSystem System
		{
			get { return _System; }
			set { _System = value; }
		}

		public string Code
		{
			get { return _Code; }
			set { _Code = value; }
		}

		[Category("Internal")]
		public VocabularyIdentifier Identifier
		{
			get { return _Identifier; }
			set { _Identifier = value; }
		}

		override public bool Equals(Object obj)
		{
			CodedValue testObj = obj as CodedValue;
			if(testObj == null)
				return false;

			// Codes match when both are null or when string Equals holds, which is an ordinal,
			// case-sensitive comparison.
			if (this._Code == testObj._Code || (this._Code != null && this._Code.Equals(testObj._Code)))
			{
				// Reached only when the system references differ and this side's system does not
				// report equality. The reverse check lets a null system on this side match a
				// system whose id and version are both null, because CodeSystem.Equals(null)
				// returns true in that case. For example, code "A" with a null system equals code
				// "A" with new CodeSystem().
				if (this._System != testObj._System
					&& (this._System == null || !this._System.Equals(testObj._System)))
				{
					return testObj._System != null && testObj._System.Equals(this._System);
				}
				return true;
			}
			return false;
	  }

		override public Int32 GetHashCode()
		{
			// The hash comes from the code alone, so CodedValue instances that are equal hash
			// alike.
			return _Code != null ? _Code.GetHashCode() : 0;
		}

		override public String ToString()
		{
			String output = this.Code != null ? this.Code.ToString() : "";
			// With no system, or a system with an empty id, only the code is printed. Code "A1" in
			// system ("X", "2", null) prints "A1 (X,2)".
			if (this.System != null && !String.IsNullOrEmpty(this.System.SystemId))
			{
				output = output + " (" + this.System.SystemId;
				if (!String.IsNullOrEmpty(this.System.Version))
				{
					output = output + "," + this.System.Version;
				}
				if (!String.IsNullOrEmpty(this.System.SystemName))
				{
					output = output + "," + this.System.SystemName;
				}
				output = output + ")";
			}
			return output;
		}
	}
}
