namespace Dravonix.Symphonia3
{
	using System.Collections;

	/// <summary>
	/// The IMessage interface is provided as a convenient interface for speaking to
	/// Symphonia Messages through the .NET system. The IMessage interface has three levels
	/// of messages, IMessage which contains IMessageElement objects, and IMessageElement
	/// objects contain IMessageField objects. Some of the objects have calling conventions
	/// overloaded to represent a more convenient usage method.
	/// </summary>
	/// <include file='symphoniaapi.xmldoc' path='docs/IMessage/overall/*'/> 
	public interface IMessage : IMessageComponent
	{
		/// <summary>
		/// The <code>Parse</code> method serializes if needed, then
		/// parses the string according to this definition. This
		/// returns the final type name of the message!  Output if needed
		/// can then be retrieved using GetEncodedString method.
		/// </summary>
		string Parse();

		/// <summary>
		/// The <code>Validate</code> method
		/// returns an <code>IList</code> of warnings and
		/// errors relative to this message.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessage/ValidateUsingWarnings/*'/>
		System.Collections.IList Validate();

		/// <summary>
		/// The <code>ValidateUsingWarnings</code> method
		/// returns an <code>IList</code> of errors relative to this message.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessage/ValidateWithErrorsOnly/*'/>
		IList ValidateWithErrorsOnly();

		/// <summary>
		/// The <c>UnknownSegmentCount()</c> property returns the total number of unknown segments in this message.<p/>
		/// The IDL for this method is:<pre>
		///  long UnknownSegmentCount();
		/// </pre>
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessage/UnknownSegmentCount/*'/>
		int UnknownSegmentCount { get; }

		IMessageComponent GetUnknownSegment(int index);

		/// <summary>
		/// The <c>GetErrorSeverity</c> implementation for an IMessage
		/// will determine the custom severity of a given error, based on the definition file,
		/// which can then be overriden with SetErrorSeverity and passed to the validation
		/// stage for individual ignoring/errortreatment of specific errors.
		/// </summary>
		/// <param name="error">the error type to be checked for ignoring</param>
		/// <returns>An instance of ErrorSeverity enum</returns>
		ErrorSeverity GetErrorSeverity(ErrorCode error);

		/// <summary>
		/// The <c>SetErrorSeverity</c> method is used to change the severity of the
		/// given error, denoted by the individual ErrorCode provided.  For example,
		/// if used on an IMessage, one can specify that a RequiredSegmentMissing Error
		/// should be set to RecordSeverity.Ignore status, and the
		/// parsing will treat it as an error.  This can then be applied to the parsing stage,
		/// and the message will be retrieved without the RecordError
		/// being treated as an error.
		/// </summary>
		/// <param name="error">the error type to be changed</param>
		/// <param name="severity">the new severity status</param>
		void SetErrorSeverity(ErrorCode error, ErrorSeverity severity);
	}

	/// <summary>
	/// <c>ErrorCode</c> is an enum that indicates the error code
	/// for an indvidual error.
	/// </summary>
	/// These values are consistent with their corresponding types as defined in Message.VError.h.
	/// <include file='symphoniaapi.xmldoc' path='docs/ErrorCode/overall/*'/>
	public enum ErrorCode
	{
		/// <summary>
		/// Value used to address the lower bounds of the error scale.
		/// </summary>
		MinErrorCode = 1001,  // lower bound

		/// <summary>
		/// A required segment was missing where expected
		/// in the message.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='RequiredSegmentMissingError/*'/> 
		RequiredSegmentMissingError = 1001,

		/// <summary>
		/// A required logical group, used commonly by embedded
		/// messages to logically indicate which of some subset
		/// of messages is present, was not found in the message.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='RequiredGroupMissingError/*'/> 
		RequiredGroupMissingError = 1002,

		/// <summary>
		/// A segment or message unknown to the definition was encountered.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='UnknownSegmentError/*'/> 
		UnknownSegmentError = 1003,
	
		/// <summary>
		/// A segment or message was parsed in a location in the
		/// message that the definition file does not expect to find it,
		/// but where it could be expected.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='UnexpectedSegmentError/*'/> 
		UnexpectedSegmentError = 1004,

		/// <summary>
		/// An embedded message on a specific field failed to parse
		/// correctly.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='EmbeddedMessageParseError/*'/> 
		EmbeddedMessageParseError = 1005,

		/// <summary>
		/// A required field was not found where expected in a message segment.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='RequiredFieldMissingError/*'/> 
		RequiredFieldMissingError = 1006,

		/// <summary>
		/// A field occurs that had a string length less than the
		/// specified minimum field length set by the definition
		/// for the field.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldTooShortError/*'/> 
		FieldTooShortError = 1007,
  
		/// <summary>
		/// A field occurs that had a string length longer than the
		/// specified maximum field length set by the definition for
		/// the field.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldTooLongError/*'/> 
		FieldTooLongError = 1008,

		/// <summary>
		/// A field occurs that had extra bytes of data in it after
		/// the defined end of the message, such as a separator or
		/// field.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldExtraDataError/*'/> 
		FieldExtraDataError = 1009,

		/// <summary>
		/// A composite segment occurs that had an unexpected amount
		/// of extraneous data after it.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='CompositeExtraDataError/*'/> 
		CompositeExtraDataError = 1010,

		/// <summary>
		/// The message had the wrong number of fields listed in it.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldCountMatchError/*'/> 
		FieldCountMatchError = 1011,

		/// <summary>
		/// The value of one field was expected to match the
		/// value of another field.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldValueMatchError/*'/> 
		FieldValueMatchError = 1012,

		/// <summary>
		/// A field occurred that had a string value longer than
		/// the defined maximum field length, and was truncated.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldTooLongTruncatedError/*'/> 
		FieldTooLongTruncatedError = 1013,

		/// <summary>
		/// A field occurred that had a string value
		/// besides those specifically allowed. Only used
		/// if the definition file specifically permitted
		/// validation of the value of the field.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldValueNotInVTableError/*'/> 
		FieldValueNotInVTableError = 1014,

		/// <summary>
		/// An invalid character was found in a field that does
		/// not correspond to the specified characterset for the
		/// message set.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='InvalidCharInFieldError/*'/> 
		InvalidCharInFieldError = 1015,

		/// <summary>
		/// Not enough messages were found
		/// in a embedded message set.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='NotEnoughMessagesError/*'/> 
		NotEnoughMessagesError = 1016,
  
		/// <summary>
		/// Too many of a type of embedded message
		/// was found in the message.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='TooManyMessagesError/*'/> 
		TooManyMessagesError = 1017,

		/// <summary>
		/// Not enough repeats of a repeating segment were found
		/// in the message according to the definition.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='NotEnoughRepeatsError/*'/> 
		NotEnoughRepeatsError = 1018,

		/// <summary>
		/// Too many repeats of a repeating segment were found in the
		/// message according to the definition.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='TooManyRepeatsError/*'/> 
		TooManyRepeatsError = 1019,

		/// <summary>
		/// A field occurred that had repeated fields delimited, and
		/// the repeat separator is not defined in the definition file.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='RepeatSepNotDefinedError/*'/> 
		RepeatSepNotDefinedError = 1020,
  
		/// <summary>
		/// A choice group error occurs
		/// when one too many members of a logical group were encountered.
		/// At most, one child of the item group may be encountered
		/// in the message.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='ChoiceGroupError/*'/> 
		ChoiceGroupError = 1021,

		/// <summary>
		/// If the definition file had no explicit segment terminator
		/// specified, then extra data beyond the defined segments
		/// in the message will cause this error.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='SegmentExtraDataError/*'/> 
		SegmentExtraDataError = 1022,
  
		/// <summary>
		/// A match list of the definition was not satisfied.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='MatchListError/*'/> 
		MatchListError = 1023,

		/// <summary>
		/// The pair syntax rule specified that both or neither of the
		/// fields named in the rule must be present. This syntax rule
		/// fails if one is present without the other.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='PairedSyntaxRuleError/*'/> 
		PairedSyntaxRuleError = 1024,

		/// <summary>
		/// The cond syntax rule specified that if one field is present,
		/// the other is also supposed to be present. If the two are an 
		/// string value pair, the value of the second field is not
		/// checked.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='ConditionalSyntaxRuleError/*'/> 
		ConditionalSyntaxRuleError = 1025,

		/// <summary>
		/// The condlist syntax rule specified that if one field is present,
		/// other fields are expected to be present.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='ConditionalListSyntaxRuleError/*'/> 
		ConditionalListSyntaxRuleError = 1026,

		/// <summary>
		/// If present, all of the fields in this set of the the
		/// definition must be present in the message. This
		/// is a group syntax rule.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='RequiredSyntaxRuleError/*'/> 
		RequiredSyntaxRuleError = 1027,

		/// <summary>
		/// Out of a defined group of fields, no more than
		/// one may be present in the message at any given
		/// time.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='ExclusiveSyntaxRuleError/*'/> 
		ExclusiveSyntaxRuleError = 1028,

		/// <summary>
		/// item syntax rule, error determined at runtime
		/// </summary>
		NotEnoughItemsError = 1029,

		/// <summary>
		/// item syntax rule, error determined at runtime
		/// </summary>
		TooManyItemsError = 1030,

		/// <summary>
		/// array syntax rule, error determined at runtime
		/// </summary>
		NotEnoughArrayItemsError = 1031,

		/// <summary>
		/// array syntax rule, error determined at runtime
		/// </summary>
		TooManyArrayItemsError = 1032,

		/// <summary>
		/// error thrown because of an array sep defined in a message, but the segment or
		/// field should not have it.
		/// </summary>
		ArraySepNotDefinedError = 1033,

		/// <summary>
		/// Field input did not match the input regular expression.
		/// </summary>
		FieldRegExpressionError = 1034,

		/// <summary>
		/// SituationalRuleError indicates that the value of this field depends
		/// on some other field (element) in a message.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='SituationalRuleError/*'/> 
		SituationalRuleError = 1035,

		/// <summary>
		/// Overridden field is required by SituationalRuleError.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='RequiredSituationalRuleError/*'/> 
		RequiredSituationalRuleError = 1036,

		/// <summary>
		/// Match Advanced Validation Exists.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='ValidationEquationMatchError/*'/> 
		ValidationEquationMatchError = 1037,

		/// <summary>
		/// Field wasn't found in the NVPair segment.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='FieldNotFoundInNVPairSegment/*'/> 
		FieldNotFoundInNVPairSegment = 1038,

		/// <summary>
		/// Field name wasn't provided in the NVPair segment.
		/// </summary>
		/// <include file='VError.h.xmldoc' path='NoFieldNameProvidedInNVPairSegment/*'/> 
		NoFieldNameProvidedInNVPairSegment = 1039,

		/// <summary>
		/// Input Validation against RegExp defined in ElseAdvValidationRule has failed
		/// </summary>
		FieldDoesNotMatchElseAdvancedValidationRuleRegExp = 1040,

		/// <summary>
		/// Input Validation against RegExp defined in field's Advanced Validation Rule has failed.
		/// </summary>
		FieldDoesNotMatchAdvancedValidationRuleRegExp = 1041,

		/// <summary>
		/// <include file='VError.h.xmldoc' path='UnknownEmbeddedMessageError/*'/> 
		/// </summary>
		UnknownEmbeddedMessageError = 1042,

		/// <summary>
		/// <include file='VError.h.xmldoc' path='HiddenFieldUsedError/*'/> 
		/// </summary>
		HiddenFieldUsedError = 1043,

		/// <summary>
		/// <include file='VError.h.xmldoc' path='InvalidPlusBeforeNumberError/*'/> 
		/// </summary>
		InvalidPlusBeforeNumberError = 1044,

		/// <summary>
		/// <include file='VError.h.xmldoc' path='CharacterNotInAllowedRange/*'/> 
		/// </summary>
		CharacterNotInAllowedRange = 1045,

		UnnecessarySeparatorsFoundAtEndOfSegmentError = 1046,
		UnnecessarySeparatorsFoundAtEndOfCompositeError = 1047,
		TrailingZerosFoundAfterDecimalPointError = 1048,
		DecimalPointFoundAfterIntegerError = 1049,
		TooManyLeadingZerosError = 1050,

		SpecifiedNumberOfRepeatsDoesNotMatchActualNumberOfRepeatsError = 1051,
		RepeatCounterValueWasNotAnInteger = 1052,

		/// <summary>
		/// Value used to address the upper bounds of the error scale.
		/// </summary>
		MaxErrorCode = 1053   // the upper bound
	}

	/// <summary>
	/// <c>ErrorSeverity</c> is an enum that indicates the options
	/// in dealing with the severity of indvidual errors.
	/// </summary>
	public enum ErrorSeverity
	{
		/// <summary>
		/// Indicates the Severity class of an error is normal Error level, for data
		/// structural issues which will trhow off parse/serialize integrity, or message
		/// validity itself.
		/// </summary>
		Error,

		/// <summary>
		/// Indicates the Severity class of an error is
		/// not treated as an error, but will be ignored.
		/// </summary>
		Ignore,

		/// <summary>
		/// Indicates the Severity class is a warning, for indications of data not in line
		/// with the message definition, that will not interfere with the parse, but are important
		/// to be aware of anyway as not well-formed data.
		/// </summary>
		Warning
	}
}
