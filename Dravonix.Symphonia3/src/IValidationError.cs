namespace Dravonix.Symphonia3
{
    /// <summary>
    /// Object representation of a SAF 803 ValidationError.
    /// </summary>
	public interface IValidationError
	{
        /// <summary>
        /// The path in relative numbers of where this error occured in the message.
        /// </summary>
		string			Path			{ get; }

        /// <summary>
        /// The error message.
        /// </summary>
		string			Error			{ get; }

        /// <summary>
        /// The error number (error code) of this ValidationError
        /// </summary>
		ErrorCode		ErrorNumber		{ get; }

        /// <summary>
        /// The segment number where this error occured.
        /// </summary>
        /// <remarks>
        /// Normally this number is 1 based, however, if the message has a MSH segment then the first
        /// segment in the message will be 0 and segment 1 will be the MSH segment in a message
        /// </remarks>
        int				SegmentNumber	{ get; }

		/// <summary>
		/// Numerical path
		/// </summary>
		string			NumericalPath	{ get; }

        /// <summary>
        /// Gets the Error Serverity
        /// </summary>
		ErrorSeverity	Severity		{ get; }

        /// <summary>
        /// Gets the 3 character SegmentId where the error occured.  If the description does not define the SegmentID, this field will be empty
        /// </summary>
        string          SegmentID       { get; }

		/// <summary>
		/// Gets the iteration number of the specific segment group where the error occured. If the segment is not repeated, or the field is not parded, then this will be 0.
		/// </summary>
        int             SegmentSequenceNumber   { get; }

		/// <summary>
		/// Gets the field number where the validation error occured. This is the position in the segment, not the iteration number.  If the field is not parsed, then FieldPosition
		/// will be set to 0
		/// </summary>
        int             FieldPosition   { get; }

		/// <summary>
		/// Gets the field iteration number where the error occured.  Fields can be repeated when the field definition has a MaxRepeat > 1, or the field corresponds to a repeating 
		/// segment.  When the field is not a repeating field then FieldRepetition will be set to 0
		/// </summary>
        int             FieldRepetition   { get; }

		/// <summary>
		/// Gets the component number where the error occured in the composite.  When the error is not in a composite, this will be 0
		/// </summary>
        int             ComponentNumber   { get; }

		/// <summary>
		/// Gets the subcomponent number where the error occured if the component is a composite then SubComponentNumber will be set to 0
		/// </summary>
        int             SubComponentNumber   { get; }
	}
}
