/*
 * Base class for the wrappers of native PDF objects, sharing the peer handle inherited from
 * ImGearPDFObject. Type asks the native library for the object's kind. Create uses that kind to
 * pick the concrete wrapper for a handle returned by array and dictionary lookups.
 * InternalDesoryImpl deletes the native object.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasObj.
	/// </summary>
	abstract public class ImGearPDFBasObj : ImGearPDFObject
	{
		[DllImport("igPDF20nu.dll")]
		private static extern ImGearPDFBasicType CCosObj_GetType(IntPtr arg);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosObj_Delete(IntPtr arg);

		//Constructors
		//Internal Constructors

		internal ImGearPDFBasObj()
		{
		}

		//Properties
		//Public Properties

		public ImGearPDFBasicType Type
		{
			get
			{
				// NULL is the fallback if the native call throws and HandleException returns.
				ImGearPDFBasicType result = ImGearPDFBasicType.NULL;
				try
				{
					result = CCosObj_GetType(peer);
				}
				catch(Exception e)
				{
					HandleException(e);
				}
				return result;
			}
		}

		//Derived Classes Access
		
		internal override void InternalDesoryImpl()
		{
			try
			{
				IntPtr result = CCosObj_Delete(peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Internal Static Functions

		static internal ImGearPDFBasObj Create(IntPtr peer)
		{
			// Unlike Type, this call has no try/catch, so an exception here reaches the caller of
			// Get.
			ImGearPDFBasicType type = CCosObj_GetType(peer);

			switch (type)
			{
				case ImGearPDFBasicType.ARRAY:
					return new ImGearPDFBasArray(peer);
				case ImGearPDFBasicType.BOOLEAN:
					return new ImGearPDFBasBool(peer);
				case ImGearPDFBasicType.DICTIONARY:
					return new ImGearPDFBasDict(peer);
				case ImGearPDFBasicType.FIXED:
					return new ImGearPDFBasFixed(peer);
				case ImGearPDFBasicType.INTEGER:
					return new ImGearPDFBasInt(peer);
				case ImGearPDFBasicType.NAME:
					return new ImGearPDFBasName(peer);
				case ImGearPDFBasicType.NULL:
					return new ImGearPDFBasNull(peer);
				case ImGearPDFBasicType.STRING:
					return new ImGearPDFBasString(peer);
				case ImGearPDFBasicType.STREAM:
					return new ImGearPDFBasStream(peer);
				// A type value not listed above gives null rather than a wrapper.
				default:
					return null;
			}
		}
	}
}
