using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.Definition
{
/// <summary>	Holds the severity setting for a single validation error code.	 </summary>
internal sealed class ValidationErrorSettingDefn
{
	ErrorSeverity errorSeverity;	// type of validation error
	ErrorCode errorNumber;		//actual errors number, defined in ErrorCodeDescriptions

	#region properties 
	internal ErrorCode ErrorNumber
	{
		get 
		{ 
			return errorNumber;
		}
	}

	internal ErrorSeverity ErrorSeverity
	{
		get 
		{ 
			return errorSeverity;
		}
		set 
		{ 
			errorSeverity = value; 
		}
	}

	internal string ErrorDescription
	{
		get 
		{
			// The error code is mapped to an index by subtracting 1001. A code outside the table's
			// range throws IndexOutOfRangeException.
			return ErrorCodeDescriptions.errorCodeDescriptions[(int)errorNumber - 1001];
		}
	}

	#endregion


	#region constructors
    internal ValidationErrorSettingDefn()
    {
    }


	/// <summary>	Initializes a new instance of the ValidationErrorSettingDefn class. 	 </summary>
	/// 	
	/// <param name="nErrorNum">	The error number for which this setting is saved. 	</param>
	internal ValidationErrorSettingDefn(ErrorCode nErrorNum, ErrorSeverity errorSeverity)
	{
		this.errorNumber = nErrorNum;
		this.errorSeverity = errorSeverity;
	}
	#endregion

	internal void Load(DefinitionStream stream, int version)
	{
        // Files older than version 869 store nothing for this setting, and both members keep their
        // default values.
        if (version >= 869)
        {
            errorNumber = (ErrorCode)stream.ReadInt();
            this.errorSeverity = (ErrorSeverity)stream.ReadByte();
            // Only severities 0 to 2 are accepted, and any other byte rejects the file.
            if ((int)this.errorSeverity < 0 || (int)this.errorSeverity > 2)
                throw new InvalidFileException("Validation error type unknown");
        }
    }
}
}
