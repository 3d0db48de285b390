namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Defines the individual validations for an enumeration or external option list
	/// i.e., the individual values allowed by the enumeration/list, and their descriptions
	/// </summary>
	internal sealed class ValidationEntryDefn
	{
		private string data;
		private string description;

		/// <summary>
		/// A valid value for the enumeration or option list
		/// </summary>
		internal string Data
		{
			get { return data; }
		}

		/// <summary>
		/// A description of what the value means, for the enumeration or option list
		/// </summary>
		internal string Description
		{
			get { return description; }
		}

		internal ValidationEntryDefn()
		{
		}

		internal void Load(DefinitionStream stream, int version, bool bLoadComments)
		{
			// Versions below 832 store data as a narrow string. From 881 a description follows,
			// and it is read only when comments are requested.
			if(version >= 832)
			{
				data = stream.ReadWideString();
				if(version >= 881)
				{
					if(bLoadComments)
					{
						description = stream.ReadWideString();
					}
				}
			}
			else
			{
				data = stream.ReadString();
			}
		}
	}
}
