using System;
using System.Globalization;
using System.IO;
using SharpVectors.Runtime;
namespace A
{
	/// <summary>
	/// The type converter to convert to and from a <see cref="SharpVectors.Runtime.IEmbeddedData"/> object.
	/// </summary>
	/// <remarks>
	/// 	<para>This converter use Base64 encoding and decoding to convert to and from a a 
	/// <see cref="SharpVectors.Runtime.IEmbeddedData"/> object and a string data value.</para>
	/// </remarks>
	/// <seealso cref="SharpVectors.Runtime.IEmbeddedData">Renders Embedded Data</seealso>
	internal sealed class EmbeddedTypeConverter : System.ComponentModel.TypeConverter
	{
		/// <summary>
		/// Initializes an instance of the <see cref="EmbeddedTypeConverter"/> type.
		/// </summary>
		public EmbeddedTypeConverter() : base()
		{
		}

		/// <summary>
		/// Returns whether this converter can convert an object of one type to the type
		/// of this converter.
		/// </summary>
		/// <remarks>
		/// 	<para>This method is called when an attempt must be made to check of an object type may be converted.</para>
		/// </remarks>
		/// <returns>
		/// True if this converter can perform the conversion; otherwise, false is returned.
		/// </returns>
        /// <param name="context">
        /// 	<para>An <see cref="System.ComponentModel.ITypeDescriptorContext">ITypeContextDescriptor</see> object that provides a format context.</para>
        /// </param>
        /// <param name="sourceType">
        /// 	<para>A <see cref="Type">Type</see> object that represents the type you want to convert from.</para>
        /// </param>
        /// <see cref="SharpVectors.Runtime.IEmbeddedData">Renders Embedded Data</see>
        /// <see cref="System.ComponentModel.ITypeDescriptorContext">ITypeContextDescriptor</see>
        /// <see cref="Type">Type</see>
		public override bool CanConvertFrom(System.ComponentModel.ITypeDescriptorContext context, Type sourceType)
		{
			// Only strings are accepted, matching the Base64 text produced by ConvertTo.
			return (sourceType == typeof(string));
		}

		/// <summary>
		/// Converts the given object to the type of this converter, using the specified context
		/// and culture information.
		/// </summary>
		/// <remarks>
		/// 	<para>This method is called when and object is about to be converted to the type of this converter.</para>
		/// </remarks>
		/// <returns>
		/// A <see cref="SharpVectors.Runtime.IEmbeddedData"/> object that represents the
		/// converted value.
		/// </returns>
        /// <param name="context">
        /// 	<para>An <see cref="System.ComponentModel.ITypeDescriptorContext">ITypeContextDescriptor</see> object that provides a format context.</para>
        /// </param>
        /// <param name="culture">
        /// 	<para>An optional <see cref="CultureInfo">CultureInfo</see> object.</para>
        /// </param>
        /// <param name="value">
        /// 	<para>An <see cref="Object"/> object containing the value type to be converted.</para>
        /// </param>
        /// <exception cref="ArgumentNullException">
        /// 	<para>The specified value is null.</para>
        /// </exception>
        /// <seealso cref="SharpVectors.Runtime.IEmbeddedData">Renders Embedded Data</seealso>
        /// <see cref="ArgumentNullException">ArgumentNullException</see>
		public override object ConvertFrom(System.ComponentModel.ITypeDescriptorContext context,
									CultureInfo culture,
									Object value)
		{
			// value must be a string, or InvalidCastException is thrown. A null value throws
			// ArgumentNullException from FromBase64String, and text that is not valid Base64
			// throws FormatException. Context and culture are ignored.
			byte[] dataBytes = System.Convert.FromBase64String((string)value);
			// The stream wraps the decoded array at position 0 and cannot grow past the decoded
			// length.
			MemoryStream embedStream = new MemoryStream(dataBytes);

			return new EmbeddedBitmapData(embedStream);
		}

		/// <summary>
		/// Returns whether this converter can convert the object to the specified type,
		/// using the specified context.
		/// </summary>
		/// <returns>
		/// True if this converter can perform the conversion; otherwise, false.
		/// </returns>
        /// <param name="context">
        /// 	<para>An <see cref="System.ComponentModel.ITypeDescriptorContext">ITypeContextDescriptor</see> object that provides a format context.</para>
        /// </param>
        /// <param name="destinationType">
        /// 	<para>A <see cref="Type">Type</see> object that represents the type you want to convert to.</para>
        /// </param>
        /// <see cref="System.ComponentModel.ITypeDescriptorContext">ITypeContextDescriptor</see>
        /// <see cref="Type">Type</see>
		public override bool CanConvertTo(System.ComponentModel.ITypeDescriptorContext context,
								   Type destinationType)
		{
			if (destinationType == typeof(string))
			{
				return true;
			}

			// Other destination types fall back to the base converter.
			return base.CanConvertTo (context, destinationType);
		}

		/// <summary>
		/// Converts the given object to the specified type, using the specified context and
		/// culture information.
		/// </summary>
        /// <remarks>
        /// 	<para>This method is called when a conversion is being converted between an <see cref="EmbeddedBitmapData">EmbeddedBitmapData</see> object and the specified <see cref="Type"/>.</para>
        /// </remarks>
        /// <param name="context">
        /// 	<para>An <see cref="System.ComponentModel.ITypeDescriptorContext">ITypeContextDescriptor</see> object that provides a format context.</para>
        /// </param>
        /// <param name="culture">
        /// 	<para>An optional <see cref="CultureInfo">CultureInfo</see> object.</para>
        /// </param>
        /// <param name="value">
        /// 	<para>An <see cref="Object"/> object containing the value type to be converted.</para>
        /// </param>
        /// <param name="destinationType">
        /// 	<para>The specified Type object that the value will be converted.</para>
        /// </param>
        /// <returns>
        /// An object that represents the converted value which that represents the specified Type object.
        /// </returns>
        /// <see cref="EmbeddedBitmapData">EmbeddedBitmapData</see>
		public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context,
								  CultureInfo culture,
								  Object value,
								  Type destinationType)
		{
			if (destinationType == typeof(string))
			{
				// value must be an EmbeddedBitmapData, or InvalidCastException is thrown.
				EmbeddedBitmapData embedData = (EmbeddedBitmapData)value;
				MemoryStream embedStream     = embedData.Stream;

				// ToArray copies the whole stream regardless of its current position, so the
				// string always covers all the data. Every three bytes become four Base64
				// characters; for example, 6 bytes encode to 8 characters.
				return System.Convert.ToBase64String(embedStream.ToArray());
			}

			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
