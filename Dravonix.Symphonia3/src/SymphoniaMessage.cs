namespace Dravonix.Symphonia3
{
	using System;
	using System.Collections;

	/// <summary>
	/// These values are consistent with their corresponding types as defined in VariableFields.h.
	/// </summary>
	/// <include file='Message.xsd.xmldoc' path='DataType/*'/>
	public enum DataType
	{
		/// <summary>
		/// Invalid data type.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Invalid/*'/>
		Invalid = -1,

		/// <summary>
		/// Integer stored as a 16 bit number.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Short/*'/>
		Short = 0,

		/// <summary>
		/// Integer stored as a 32 bit number.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Long/*'/>
		Long,

		/// <summary>
		/// Decimal number stored as a single precision number
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Float/*'/>
		Float,

		/// <summary>
		/// Decimal number stored as a double precision number
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Double/*'/>
		Double,

		/// <summary>
		/// Any arbitrary text
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='String/*'/>
		String,

		/// <summary>
		/// Any arbitrary binary data.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Binary/*'/>
		Binary,

		/// <summary>
		/// User defined data type.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Custom/*'/>
		Custom,

		/// <summary>
		/// Array of items of identical type.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Array/*'/>
		Array,

		/// <summary>
		/// Variable length string composed of a limited alphabet of characters.
		/// Note that this string will be assumed to have a maximum length of MAX_VARIABLE_LENGTH.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Variable/*'/>
		Variable
	}

	#region Conversion and Repeat enums

	/// <summary>
	/// <c>Alignment</c> is an enum that indicates the text justification
	/// for a field.  A value of <c>Alignment.Left</c> indicates that the
	/// text of the field should be left justified.  The remaining space
	/// is padded on the right with the value of the filler hex character.
	/// A value of <c>Alignment.Right</c> indicates that the text of the
	/// field should be right justified.  The remaining space is padded
	/// on the left with the value of the filler hex character.
	/// A value of <c>Alignment.ZeroMin</c> indicates that the field is
	/// an integer field. Of a value is shorter than the specified MinLength
	/// then the values is padded to MinLength with '0's, if the value is longer
	/// than MinLength then the value is output as is, but the value
	/// can not be longer than MaxLength.  This is identical to what is indicated
	/// in BulkLoader as ZEROFILLINTERNAL. Output of -1 if MinLength: 4 looks like 00-1.
	/// A value of <c>Alignment.ZeroMax</c> is similar to ZeroMin,
	/// but the value will get padded to MaxLength.
	/// </summary>
	/// These values are consistent with their corresponding types as defined in Definitions.h.
	/// <include file='Message.xsd.xmldoc' path='Alignment/*'/>
	public enum Alignment
	{
		/// <summary>
		/// Field is left aligned and padded with fillers on the right. Field
		/// can not be shorter than MinLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Left/*'/>
		Left = 0,

		/// <summary>
		/// Field is right aligned and padded with fillers on the left. Field
		/// can not be shorter than MinLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='Right/*'/>
		Right,

		/// <summary>
		/// Field is left aligned and padded with fillers on the right. Field
		/// can not be shorter than MinLength, nor longer than MaxLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='LeftMin/*'/>
		LeftMin,

		/// <summary>
		/// Field is right aligned and padded with fillers on the left. Field
		/// can not be shorter than MinLength, nor longer than MaxLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='RightMin/*'/>
		RightMin,

		/// <summary>
		/// Field is left aligned and padded with fillers on the right. Field
		/// can not be shorter than MaxLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='LeftMax/*'/>
		LeftMax,

		/// <summary>
		/// Field is right aligned and padded with fillers on the left. Field
		/// can not be shorter than MaxLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='RightMax/*'/>
		RightMax,

		/// <summary>
		/// Field is numeric and padded with zeros on the left. If field
		/// begins with a '-' or a '+' the sign will not get padded, but will
		/// lead the field. Field can not be shorter than MinLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='ZeroMin/*'/>
		ZeroMin,

		/// <summary>
		/// Field is numeric and padded with zeros on the left. If field
		/// begins with a '-' or a '+' the sign will not get padded, but will
		/// lead the field. Field can not be shorter than MaxLength.
		/// </summary>
		/// <include file='Message.xsd.xmldoc' path='ZeroMax/*'/>
		ZeroMax
	}
	#endregion

	#region public interfaces

	/// <summary>
	/// The <c>IMessageComponent</c> interface defines the common methods of the {@link #Message}, {@link #Element},
	/// and {@link #Field} objects. For practical purposes, the best way to think of this interface
	/// is as a common interface of the three different lower level interfaces.  This definition
	/// is not totally correct but it provides a common understanding of the interface. 
	/// <include file='symphoniaapi.xmldoc' path='docs/IMessageComponent/*'/> 
	/// </summary>
	/// <sp:see cref="IMessage"/>
	/// <sp:see cref="IMessageElement"/>
	public interface IMessageComponent :IDisposable, IEnumerable
	{
		/// <summary>
		/// The <c>Name</c> property returns the name of the 
		///<c>Message</c>, <c>Element</c>, or <c>Field</c>.
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageComponent/Name/*'/> 
		/// </summary>
		string Name { get; }
		
		/// <overloads>
		/// <summary>
		/// The <c>GetEncodedValue</c> method of the 
		/// <c>Message</c>, <c>Element</c>, and <c>Field</c>.
		/// returns the encoded value of the
		/// </summary>
		/// </overloads>
		string GetEncodedValue();
		
		/// <summary>
		/// The <c>SetEncodedValue</c> method sets the encoded value of the current object.
		/// <c>encodedValue</c> is the encoded string representation whose meaning depends
		/// on the underlying object type.
		/// If the underling object is a field, then <c>encodedValue</c>
		/// would simply be the value of the field assigned to the end of the field.
		/// If underlying object is an element, then the encodedValue would be the concatenated
		/// values of its children delimited by the separators given at the time when this was
		/// called.  If the underlying object is a message then it would be the
		/// concatenated values of all segments it contains.
		/// </summary>
		/// <param name="encodedValue">encoded string</param>
		/// <returns>encoded string representation before the call was made.</returns>
		string SetEncodedValue(string encodedValue);

		/// <summary>
		/// The <c>GetElementAt</c> method has two forms and returns the child of
		/// the <c>Message</c>, <c>Element</c>, or <c>Field</c> based on
		/// the argument passed in the method.  It is useful for
		/// traversing the message without using the explicit types for each of the 
		/// sub-objects in the message. Understand that when you call this method
		/// on an <c>IMessageComponent[]</c> instance the returned value will be of 
		/// type <c>IMessage</c>.
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageComponent/GetElementAt/*'/> 
		/// </summary>
		/// <param name="index">the index into this collection to return
		/// </param>
		/// <returns>the child of this Message, Element, or Field at the index
		/// </returns>
		/// <exception cref="IndexOutOfRangeException">thrown if argument string is not a message component.</exception>
		IMessageComponent this[int index] { get; }
		/// <summary>
		/// The <c>GetElementAt(String path)</c> method
		/// returns the child of the <c>Message</c>, <c>Element</c>, or <c>Field</c> at a relative
		/// path. The path is defined by the relative words separated by SLASHes, `/'. The SLASH is reserved
		/// to act as a path expression delimiter.  Embedded Messages are not supported using this
		/// expression.  If you need to traverse into an embedded message you should 
		/// do this with the interfaces.  This method is useful for traversing the message without
		/// using the explicit types for each of the sub-objects in the message.
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageComponent/GetElementAt.path/*'/> 
		/// </summary>
		/// <include file='definitionapi.xmldoc' path='docs/PathExpression/*'/> 
		/// <include file='definitionapi.xmldoc' path='docs/PathExpression.Examples/*'/>
		/// <param name="path">a relative path expression which identifies the
		/// nested element which is returned.
		/// </param>
		/// <returns>the child of this message, segment, or field at the relative path
		/// expression passed in path<br/>
		/// OR <br/>
		/// null if the index does not exist.<br/>
		/// </returns>
		IMessageComponent GetElementAt(string path);

		/// <summary>
		/// The <c>GetSeparatorValue</c> gets the separator value of the current object.
		/// The separators object type defines the various kinds of separators possible.
		/// For example it returns one of the following:
		/// <c>SeparatorType.Segment</c>, <c>SeparatorType.Composite</c>,
		/// <c>SeparatorType.Repeat</c>, <c>SeparatorType.Escape</c>,
		/// <c>SeparatorType.NullValue</c>, <c>SeparatorType.Filler</c>,
		/// and <c>SeparatorType.Array</c>.
		/// This method is disabled if the current definition does not override the value of the 
		/// separators.  Most definitions do not have this privilege.  If this is the case then 
		/// the method will not be functional for this object.  You will get the
		/// default separator values in all circumstances.  By default the message element
		/// and fields don't have independent separators, instead they get the
		/// separators of their parent messages.  
		/// </summary>
		/// <param name="separator">The SeparatorType to get.</param>
		/// <returns>the separator of this component or the separator of the parent
		/// based on the existence of this or the parents separator. If the separator
		/// does not exist <c>null</c> is returned.</returns>
		string GetSeparatorValue(SeparatorType separator);

		/// <summary>
		/// The <c>SetSeparatorValue</c> method sets the separator value of the current object.
		/// </summary>
		/// <param name="separator">one of the types of separator possible
		/// <example> SeparatorType.Segment. </example>
		/// </param>
		/// <param name="value">This value can be any valid string</param>
		/// <exception cref="ApplicationException">
		/// if the definition does not allow separators to be overriden, as set in the 
		/// <c>definition.xml</c>, exception is thrown.
		/// </exception>
		void SetSeparatorValue(SeparatorType separator, string value);

		/// <summary>
		/// In a <c>Field</c>, the value assigned to it just before it was added to its
		/// containing object.  In a <c>Message</c>, it is the concatenation of all of the
		/// messages <c>Segments</c>.  The path is not relative to the  object,
		/// but relative to the message in which it is contained. In the following example
		/// the Path result would be Message/Field/Component/Component2/CSegment[1]/Field[10]/Component[1]. 
		/// This method is most useful in understanding where an object is actually placed in the hierarchy
		/// of the message, especially when corresponding to errors retrieved after a Message Validation. 
		/// For example with an error message stating Field 10 in Segment 1 not found finding which
		/// instantiation path is actually generating the error message. 
		/// <recordexample>
		/// 
		/// MESSAGE.....
		/// GROUP......
		/// SEGMENT WITH NAME FIELD
		/// COMPOSITE .
		/// COMPOSITE2 .
		/// SEGMENT WITH NAMES CSEGMENT (2 instances)
		/// FIELD .
		/// COMPOSITE WITH NAME COMPOSITE.
		/// 
		/// </recordexample>
		/// </summary>
		string Path
		{
			get;
		}

		/// <summary>
		/// The compliment of <c>GetElementAt</c> which allows one to walk back up the
		/// ancestor line from a specific component (message,element,field).  Message is
		/// the root component as such will return null.
		/// </summary>
		/// <returns>underlying object's parent</returns>
		IMessageComponent GetParent();
		
		/// <summary>
		/// The <c>MetaData</c>
		/// property returns an {@link #IMetaData} object representing
		/// the metadata of this object.  Metadata conveys the set of parameters
		/// and settings applied to an object.  Metadata is sumarized below for the three
		/// objects.<p/>
		/// <c>Message</c> Includes information that indicates whether the type is of SEGMENT, MESSAGE, or GROUP
		/// is a required type, hidden or not, the minLength, maxLength, minRepeats, maxRepeats,
		/// Name, and so forth.<p/>
		/// <c>Element</c> Includes information that returns REPEATING, STRUCTURE, MESSAGESET, 
		/// SEGMENT, FIELD, NQPDPSEGMENT, NCPDPFIELD,CONTAINER_ELEMENT<p/>
		/// <c>Field</c> Includes information that returns the type like SHORT, LONG, FLOAT,
		/// DOUBLE, STRING, BINARY, CUSTOM, ARRAY, VARIABLE, MAXLENGTH, MINLENGTH, ALIGNMENT.
		/// </summary>
		/// <returns>an {@link #IMetaData} object providing metadata about this object</returns>
		IMetaData MetaData
		{
			get;
		}

		/// <summary>
		///  Used as an alternative for adding specific information required by the definition used, or 
		///  for adding information that you want on a per component (message,segment,field) basis.
		///  For example if you would like to add custom information into a message component without changing
		///  the actual hierarchy of the message you might want to add private information that you access at
		///  a later time.  For example you might add a SCHEMA=1 data pair to each message indicating the 
		///  schema used to encode the message.  This information can then be obtained by using the
		///  very same method by passing it the string SCHEMA, now the 1 is returned as the value.
		/// </summary>
		/// <param name="key">key</param>
		/// <returns>value assigned to key</returns>
		string GetUserData(string key);

		/// <summary>
		/// Used for to get count of elements, subelements or fields repeated.
		/// </summary>
		int Count
		{
			get;
		}

		/// <summary>
		/// Test for equality of two message components.
		/// </summary>
		/// <param name="messageComponent">another message component, maybe <c>null</c></param>
		/// <returns>Whether the specified message component is equal to this message component.
		/// Different from <c>Object.Equals(object)</c> in that it checks contents, not identity.</returns>
		bool Equals(IMessageComponent messageComponent);
        
		// For internal use

		string FieldValue
		{
			get;
		}
	}
    #endregion
	#region public interfaces - component types

	/// <summary>
	/// The <c>ElementNodeType</c> enumeration is used to return the type of bits
	/// that make up an element.  An element can be composed of other bits like
	/// <c>REPEATING</c>, <c>STRUCTURE</c>, <c>MESSAGESET</c>, <c>SEGMENT</c>, <c>FIELD</c>,
	/// <c>NQPDPSEGMENT</c>, <c>NCPDPFIELD</c>, and <c>CONTAINER_ELEMENT</c>.
	/// </summary>
	public enum ElementNodeType 
	{
		/// <summary>
		/// Indicates an simple element.
		/// </summary>
		Primitive,
		/// <summary>
		/// Indicates a composite element comprised of elements.
		/// </summary>
		Composite,
		/// <summary>
		/// Indicates a repeating element.
		/// </summary>
		Repeating,
		/// <summary>
		/// Indicates an embedded message set.
		/// </summary>
		MessageSet
    }

	/// <summary>
	/// The <c>IMessageElement</c> interface defines the methods and properties that all
	/// objects which can contain fields need to implement.<br/>
	/// <br/>
	/// Objects implementing the <c>IMessageElement</c> interface are Segments but may be composed of other 
	/// <c>IMessageElement</c> (SubSegments).  
	/// </summary>
	/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/overall/*'/>
	public interface IMessageElement : IEnumerable, ICloneable, IDisposable
	{
		/// <summary>
		/// The <c>Count</c> property returns the number of child element in this
		/// IMessageElement. For all the child message component types Message, Segment and Field
		/// for which this element is the parent then those which correspond to a repeating
		/// instantiation would be "exploded", such that the value returned by this method
		/// would indicate the total number of segments and fields 
		/// For an IMessageElement of type Message the count is the number
		/// of Messages, for an element of type Composite the outermost elements are 
		/// toplevel Fields and IMessageElements.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/Count/*'/> 
		int Count
		{
			get;
		}

		/// <summary>
		/// The <c>this[]</c> property returns the n'th element.
		/// </summary>
		IMessageElement this[int index] { get; }

		bool IsPresent
		{
			get;
		}

		bool IsEmpty
		{
			get;
		}
		
		/// <summary>
		/// Even though all fields pass the empty test, there is a stored field named IsNull
		/// that indicates whether
		/// this field is empty because the field was never touched, or the field
		/// originated as null because of the overriding default.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/IsNull/*'/>
		bool IsNull
		{
			get;
		}

		/// <summary>
		/// The <c>NodeType</c> property returns the type of the element as a <c>ElementNodeType</c>
		/// (either primitive, composite, repeating or message set).
		/// </summary>
		ElementNodeType NodeType { get; }
		
		/// <summary>
		/// The <code>Name</code> property gets the name of the element. This name corresponds to
		/// the definition of the IMessageElement specified.
		/// </summary>
		string Name { get; }
		
		/// <summary>
		/// The <code>GetEncodedValue</code> method returns
		/// a string representation of the value
		/// of this element. This string representation is the entire string
		/// representation of the element concatenated from all of the child elements.
		/// </summary>
		string GetEncodedValue();

		/// <summary>
		/// The <c>Value</c> property gets or sets a string representation of the value
		/// of this element.
		/// </summary>
		string Value
		{
			get;
			set;
		}

		/// <summary>
		/// Often times people wish to pass around bitmaps of images or other non-String data.  Rather
		/// than convert the data to a base64 or other encoding that would make it unreadable by standards
		/// this method exists to directly transport the binary array.
		/// </summary>
		/// <param name="binaryValue">
		/// </param>
		void SetBinaryValue(byte[] binaryValue);

		/// <summary>
		/// Fetches the value of some binary value contained in the runtime structure of
		/// symphonia.
		/// </summary>
		/// <returns></returns>
		byte[] GetBinaryValue();

		/// <summary>
		/// The <c>Parent</c> property returns the  <c>IMessageElement</c>'s parent <c>IMessageElement</c>.
		/// This property returns <code>null</code> if the element is not part of a
		/// message. From the received <c>IMessageElement</c> you can traverse the structure
		/// of the element down the levels of the element hierarchy.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/Parent/*'/> 
		IMessageElement Parent { get; }
			
		/// <summary>
		/// The"canonical" list index that can be used to pass to
		/// <c>IMessageElement[int index]</c> to retrieve the element in a list.
		/// For Messages, which can't have parents, the returned value is <c>-1</c>.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/ElementIndex/*'/>
		int ElementIndex
		{
			get;
		}

		/// <summary>
		/// The <c>Path</c> property returns the path to the message, if this element is included in a message
		/// otherwise this method returns null.  
		/// <c>Path</c> is an XPath like string used to identify the specific path of this element.
		/// All path expressions are relative, meaning they always start with "Message/...".  Wild cards are
		/// not supported in the retrieval of the path.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/Path/*'/>
		string Path
		{
			get;
		}

		/// <summary>
		/// The <c>MetaData</c>
		/// property returns an {@link #IMetaData} object representing
		/// the metadata of this object.  Metadata conveys the set of parameters
		/// and settings applied to an object.  Metadata is sumarized below for the three
		/// objects.<p/>
		/// <c>Message</c> Includes information that indicates whether the type is of SEGMENT, MESSAGE, or GROUP
		/// is a required type, hidden or not, the minLength, maxLength, minRepeats, maxRepeats,
		/// Name, and so forth.<p/>
		/// <c>Element</c> Includes information that returns REPEATING, STRUCTURE, MESSAGESET, 
		/// SEGMENT, FIELD, NQPDPSEGMENT, NCPDPFIELD,CONTAINER_ELEMENT<p/>
		/// <c>Field</c> Includes information that returns the type like SHORT, LONG, FLOAT,
		/// DOUBLE, STRING, BINARY, CUSTOM, ARRAY, VARIABLE, MAXLENGTH, MINLENGTH, ALIGNMENT.
		/// </summary>
		IMetaData MetaData
		{
			get;
		}

		/// <summary>
		/// Returns the actual segment number of this element (segments only).
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/SegmentNumber/*'/> 
		int SegmentNumber
		{
			get;
		}

		/// <summary>
		/// Returns the actual segment number of this element in its message (segments only).
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/SegmentNumberInMessage/*'/> 
		int SegmentNumberInMessage
		{
			get;
		}

		/// <summary>
		/// The <c>UnknownSegmentCount()</c> method returns the total number of unknown segments in this element.<p/>
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessage/UnknownSegmentCount/*'/>
		int UnknownSegmentCount
		{
			get;
		}

		IMessageElement AppendElement();

		IMessageElement AppendElement(string messageType);

		/// <summary>
		/// Removes all elements contained in this message.
		/// </summary>
		void RemoveAllElements();
		
		/// <summary>
		/// Removes the element at index.
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/RemoveElementAt/*'/> 
		/// <param name="index"></param>
		void RemoveElementAt(int index); 
		
		IMessageElement GetElementAt(string path);

		IMessageElement GetElementAt(int index);

		/// <summary>
		/// The <code>Validate</code> method
		/// returns an <code>IList</code> of warnings and
		/// errors relative to the encoded message contained
		/// in this object. This method is a convenience
		/// routine for calling <code>IMessage.Validate</code>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/Validate/*'/> 
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessage/ValidateUsingWarnings/*'/>
		System.Collections.IList Validate();

		/// <summary>
		/// The <code>ValidateUsingWarnings</code> method
		/// returns an <code>IList</code> of errors relative to the encoded message
		/// contained in this object.  This method is a convenience
		/// routine for calling <code>IMessage::ValidateUsingWarnings</code>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessageElement/ValidateWithErrorsOnly/*'/> 
		/// </summary>
		/// <include file='symphoniaapi.xmldoc' path='docs/IMessage/ValidateWithErrorsOnly/*'/>
		System.Collections.IList ValidateWithErrorsOnly();
		
		void SetEmpty();

		void SetNull();
		
		string SetEncodedValue(string encodedValue);

		/// <summary>
		/// Retrieve a collection of message elements at the given path.
		/// The path is a relative path such as the path to a segment or
		/// field, once this is obtained the items in the collection
		/// are examined via the method next (See getNextElement).  The 
		/// path expression follows the same conventions as IMessageElement.Get(string) and  
		/// IMessage.Get(string) method.  The path however can return multiple objects because
		/// of special wild card charactesr in the path.  See the definition on PathExpression (path to
		/// field)<p/>
		/// The returned item is null if the element or field cannot be found
		/// </summary>
		System.Collections.IList GetElementCollection(string spec);
		
		string GetSeparatorValue(SeparatorType sep);
		
		void SetSeparatorValue(SeparatorType sep, string newValue); 
		
		/// <summary>
		/// Returns the value of some key that was stored into this element.  This can be used to carry
		/// application data inside of a Message for purposes useful to the application but not the 
		/// parsers.  In this case a HASH is stored inside of each message element (segment, field or embedded message set)
		/// which can carry an arbitrary value back from the application.
		/// </summary>
		string GetUserData(string key);
		
		/// <summary>
		/// The <c>GetErrorSeverity</c> implementation for
		/// IMessageElement will return the severity of the error
		/// for the current element, which effects how an error will
		/// be ignored.
		/// </summary>
		/// <param name="error">The code to be checked for ignoring</param>
		/// <exception cref="ApplicationException">Exception is thrown if handlers are restricted in definition.</exception>
		ErrorSeverity GetErrorSeverity(ErrorCode error);

		/// <summary>
		/// Sets the severity of a given error.
		/// </summary>
		/// <param name="error">the error type to be changed</param>
		/// <param name="severity">the new severity status</param>
		void SetErrorSeverity(ErrorCode error, ErrorSeverity severity);

		IMessageElement GetUnknownSegment(int index);

		// For internal use

		bool Equals(IMessageElement element);
	}
	#endregion
}
