/*
 * Holds a named list of allowed values read from a definition stream; Load must run before
 * isValid, which reports whether a value equals the Data of any entry.
 */
using System;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
/// <summary>	Contains a validation table entry.	 </summary>
internal sealed class ValidationTableDefn
{
	string name;
	ValidationEntryDefn[] validationEntries;

	#region properties 

	internal string Name
	{
		get
		{
			return name;
		}
	}
	internal ValidationEntryDefn[] Entries
	{
		get
		{
			return validationEntries;
		}
	}
	#endregion


	#region constructors
	internal ValidationTableDefn() 
	{
		validationEntries = null;
	}
	#endregion

	internal void Load(DefinitionStream stream, int version, bool bLoadComments)
	{
		name = stream.ReadString();
		int numValidationEntries = stream.ReadInt();
		// The entry count comes first and sizes the array.
		validationEntries = new ValidationEntryDefn[numValidationEntries];
		for (int i=0; i < numValidationEntries; i++)
		{
			validationEntries[i] = new ValidationEntryDefn();
			validationEntries[i].Load(stream, version, bLoadComments);
		}
    }

	/// <summary>
	/// Stops at the first match; a table with no entries rejects every value.
	/// </summary>
	internal bool isValid(string sValue)
	{
		for (int i=0; i < validationEntries.Length; i++)
		{
			if (validationEntries[i].Data.Equals(sValue))
				return true;
		}

		return false;
	}
}
}
