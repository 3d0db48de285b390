namespace Dravonix.Symphonia3
{
/// <summary>	Defines uri constant for DravonixDocument engine options.	 </summary>
public sealed class EngineOptions
{
	/// <summary>	Defines a URL that specifies what threshold of segments	must be reached before the writer caches segments to disk
    /// 
    /// If the number of segments in all EDIGroups is less than the CacheSegmentCount 
	/// 	    specifed for the DravonixDocument.IDocumentOptions.DefaultDocumentEngineOptions,
	///     then the segments will be stored in memory at initial load.
	/// 	    IReader assigns the initial options.
	/// 	<para>Example
	/// 	<code>
	/// 	  IDocument doc = Factory.CreateDocument();
	///       IDocumentOptions opt = doc.DocumentOptions;
	///       IOptions options = opt.DefaultDocumentEngineOptions;
	///       options.Set(DravonixDocument.EngineOptions.CacheSegmentCount, 500);
	/// 	</code>
	/// 	</para>	 </summary>
	/// 
	/// 	!SHARED!
	public const string CacheSegmentCount = "http://www.symphonia3.com/edi/cacheSegmentCount";
	/// <summary>	Defines a URL that specifies what the document engine should	do with occurrences
	/// 	of CRLF in the X12 input.
	/// 	The IReader assigns the initial options.
	/// 	<para>Example
	/// 	<code>
	/// 	  IDocument doc = Factory.CreateDocument();
	///       IDocumentOptions opt = doc.DocumentOptions;
	///       IOptions options = opt.DefaultDocumentEngineOptions;
	///       options.Set(DravonixDocument.EngineOptions.ReplaceCrlfWithSegmentSeparator, true);
	/// 	</code>
	/// 	</para>	 </summary>
	/// 	!ASP.NET!
	public const string ReplaceCrlfWithSegmentSeparator = "http://www.symphonia3.com/edi/replaceCRLFWithSegmentSeparator";
    /// <summary>	This option informs the engine in the level of validation error the	user wants to see.	 </summary>
    /// 	!ASP.NET!
    public const string ValidationErrorSeverity = "http://www.symphonia3.com/edi/validationErrorSeverity?";
    /// <summary>	This option instructs the engine to output default values for all optional fields	that were not found in the input file.	 </summary>
    /// 	!ASP.NET!
    public const string OutputDefaultValuesForOptionalFields = "http://www.symphonia3.com/edi/outputDefaultValuesForOptionalFields";
	/// <summary>	This option instructs the engine to set the required flag to 'True'
	/// 	on all optional fields that are found in syntax rules.
	/// 	<para>Example
	/// 	<code>
	/// 	  IDocument doc = Factory.CreateDocument();
	///       IDocumentOptions opt = doc.DocumentOptions;
	///       IOptions options = opt.DefaultDocumentEngineOptions;
	///       options.Set(DravonixDocument.EngineOptions.SyntaxRulesSetRequiredFlagOnOutput, true);
	/// 	</code>
	/// 	</para>	 </summary>
	/// 	!ASP.NET!
	public const string SyntaxRulesSetRequiredFlagOnOutput = "http://www.symphonia3.com/edi/syntaxRulesSetRequiredFlagOnOutput";
	/// <summary>	This option instructs the engine to ignore default values of all
	/// 	counting fields and validation equations on output.	 </summary>
	/// 	!ASP.NET!
	public const string IgnoreDefaultValuesCountingFieldsValidationEquationsOnOutput = "http://www.symphonia3.com/edi/ignoreDefaultValuesCountingFieldsValidationEquationsOnOutput";
	/// <summary>	This option instructs the engine to cache validation errors on
	/// 	input and output if validation is turned on.	 </summary>
	/// 	!ASP.NET!
	public const string CacheValidationErrors = "http://www.symphonia3.com/edi/cacheValidationErrors";
	/// <summary>	This option, when enabled, causes custom messages to
	/// 	be treated as generic messages and output as raw data.	 </summary>
	/// 	!ASP.NET!
	public const string CreateGenericMessages = "http://www.symphonia3.com/edi/createGenericMessages";
	/// <summary>	This option, when enabled, truncates fields
	/// 	to the max length when output.	 </summary>
	/// 	!ASP.NET!
	public const string TruncateFieldsToMaxLength = "http://www.symphonia3.com/edi/truncateFieldsToMaxLength";
	/// <summary>	This option causes the serializer to attempt to maintain
	/// 	byte-for-byte identical output if no message item update has been performed.
	/// 	This option has no effect when the data is serialized by Message.Save().	 </summary>
	/// 	!ASP.NET!
	public const string MinimizeChanges = "http://www.symphonia3.com/edi/minimizeChanges";
    /// <summary>	This option instructs the engine to update all counting
    /// 	fields in the message on output.	 </summary>
    /// 	!ASP.NET!
    public const string ForceCountUpdate = "http://www.symphonia3.com/edi/forceCountUpdate";
    /// <summary>
    /// This key has the same form as the other option keys. It has no description here.
    /// </summary>
    public const string IgnoreGenericSegments = "http://www.symphonia3.com/edi/ignoreGenericSegments";

    /// <summary>
    /// The private constructor stops instances from being created, since the class only holds
    /// constant keys.
    /// </summary>
    private EngineOptions()
	{
    }
};
}
