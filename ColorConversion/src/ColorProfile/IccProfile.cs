/*
 * Opens a color profile from an in-memory byte array and reads its color space, rendering intent
 * and description into an Attributes value. Dispose or the finalizer closes the handle.
 * ReadAttributes opens a profile, copies its attributes and closes it in one step.
 */
using ImageGear.Core;
using NativeInterop;
using System;
using System.Runtime.InteropServices;
namespace ColorProfile
{
	internal sealed class IccProfile : IDisposable
	{
		public struct Attributes
		{
			public ImGearColorSpace ColorSpace;

			public ImGearRenderingIntents RenderingIntent;

			public string Description;
		}

		private IntPtr profileHandle = IntPtr.Zero;

		private Attributes attributes = default(Attributes);

		public IntPtr Handle
		{
			get
			{
				return this.profileHandle;
			}
		}

		public Attributes Attribs
		{
			get
			{
				return this.attributes;
			}
		}

		public IccProfile(byte[] profileContent)
		{
			bool flag = false;
			try
			{
				this.profileHandle = IccProfile.OpenProfile(profileContent);
				this.attributes = IccProfile.LoadAttributes(this.profileHandle);
				flag = true;
			}
			finally
			{
				// If opening or loading throws, any handle already opened is closed here, since
				// the caller never receives an object it could dispose.
				if (!flag)
				{
					this.Dispose(false);
				}
			}
		}

		public static Attributes ReadAttributes(byte[] profileContent)
		{
			Attributes result;
			using (IccProfile profile = new IccProfile(profileContent))
			{
				result = profile.Attribs;
			}
			return result;
		}

		private static IntPtr OpenProfile(byte[] buff)
		{
			GCHandle pBuffHandle = default(GCHandle);
			IntPtr result;
			try
			{
				IccNative.Profile profile = default(IccNative.Profile);
				// Type 2 is ProfileDataType.Membuffer, and the access value 1 passed below is
				// ProfileAccessType.Read.
				profile.dwType = 2u;
				profile.cbDataSize = (uint)buff.Length;
				profile.pProfileData = ArrayPinner.Pin(buff, out pBuffHandle);
				IntPtr intPtr = IccNative.OpenColorProfile(ref profile, 1u, 0u, 0u);
				if (IntPtr.Zero == intPtr)
				{
					ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PROFILE, "Cannot parse specified color profile data.", Marshal.GetLastWin32Error());
				}
				result = intPtr;
			}
			finally
			{
				pBuffHandle.Free();
			}
			return result;
		}

		private static Attributes LoadAttributes(IntPtr profile)
		{
			IccNative.ProfileHeader profileHeader = default(IccNative.ProfileHeader);
			IccNative.GetColorProfileHeader(profile, ref profileHeader);
			Attributes result = default(Attributes);
			// A color-space signature missing from the mapper's table becomes NONE.
			result.ColorSpace = new ImGearColorSpace(ColorSpaceMapper.ToImageGearSpaceId(profileHeader.phDataColorSpace));
			result.RenderingIntent = ColorSpaceMapper.ToRenderingIntent(profileHeader.phRenderingIntent);
			uint val = 0u;
			bool found = true;
			// This first call passes a null buffer and size zero, so it only reports the size in
			// val. If val stays 0, the description is empty.
			IccNative.GetColorProfileElement(profile, 1684370275u, 0u, ref val, null, ref found);
			string text = "";
			if (val != 0u)
			{
				byte[] array = new byte[val];
				IccNative.GetColorProfileElement(profile, 1684370275u, 0u, ref val, array, ref found);
				if (array.Length > 11)
				{
					// Byte 11 holds a length, and characters are read from index 12 up to that
					// length plus 11, capped at the buffer end. Example: byte 11 = 5 in a 20-byte
					// buffer gives end 16, so indexes 12 to 15 yield four characters, one char per
					// byte.
					int end = Math.Min((int)array[11] + 11, array.Length);
					for (int i = 12; i < end; i++)
					{
						text += (char)array[i];
					}
				}
			}
			result.Description = text;
			return result;
		}

		public void Dispose()
		{
			this.Dispose(true);
		}

		~IccProfile()
		{
			this.Dispose(false);
		}

		private void Dispose(bool disposing)
		{
			if (IntPtr.Zero != this.profileHandle)
			{
				IccNative.CloseColorProfile(this.profileHandle);
				this.profileHandle = IntPtr.Zero;
				if (disposing)
				{
					GC.SuppressFinalize(this);
				}
			}
		}
	}
}
