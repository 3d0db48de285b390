/*
 * Declares the mscms.dll entry points used to open profiles, read their headers and elements, and
 * build, run and delete color transforms. It also declares the enums and structs that match their
 * native arguments. Callers pass enum values as raw uint, so the numbers here have to equal the
 * native constants.
 */
using System;
using System.Runtime.InteropServices;
namespace ColorProfile
{
	internal sealed class IccNative
	{
		/// <summary>
		/// Readwrite is 2 by implicit numbering, and in ProfileDataType so is Membuffer; IccProfile
		/// passes Read and Membuffer as the literals 1 and 2.
		/// </summary>
		public enum ProfileAccessType : uint
		{
			Read = 1u,
			Readwrite
		}

		public enum ProfileDataType : uint
		{
			Filename = 1u,
			Membuffer
		}

		public enum PixelFormat : uint
		{
			Unknown = 0u,
			Gray = 521u,
			RGB = 4u,
			LAB = 515u,
			TriColor = 36u,
			CMYK = 773u
		}

		/// <summary>
		/// NormalMode is 2 and BestMode 3 by implicit numbering; the larger values are single bits
		/// that can be combined with one mode.
		/// </summary>
		public enum TransformCreationFlags : uint
		{
			ProofMode = 1u,
			NormalMode,
			BestMode,
			EnableGamutChecking = 65536u,
			UseRelativeColorimetric = 131072u,
			FastTranslate = 262144u
		}

		public enum PreferredCMM : uint
		{
			DontCare = 0u
		}

		public struct Profile
		{
			public uint dwType;

			public IntPtr pProfileData;

			public uint cbDataSize;
		}

		public struct CIEXYZ
		{
			public uint ciexyzX;

			public uint ciexyzY;

			public uint ciexyzZ;
		}

		/// <summary>
		/// The header is marshalled by reference as one block, so its field order and fixed array
		/// sizes (three uints, two uints, 44 bytes) set the layout. Private fields are copied too.
		/// </summary>
		public struct ProfileHeader
		{
			public uint phSize;

			public uint phCMMType;

			public uint phVersion;

			public uint phClass;

			public uint phDataColorSpace;

			public uint phConnectionSpace;

			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
			public uint[] phDateTime;

			public uint phSignature;

			public uint phPlatform;

			public uint phProfileFlags;

			public uint phManufacturer;

			public uint phModel;

			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
			public uint[] phAttributes;

			public uint phRenderingIntent;

			private CIEXYZ phIlluminant;

			public uint phCreator;

			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 44)]
			private byte[] phReserved;
		}

		/// <summary>
		/// SetLastError lets callers read Marshal.GetLastWin32Error after a zero handle or a false
		/// result.
		/// </summary>
		[DllImport("mscms.dll", SetLastError = true)]
		public static extern IntPtr OpenColorProfile(ref Profile profile, uint desiredAccess, uint shareMode, uint creationMode);

		[DllImport("mscms.dll", SetLastError = true)]
		public static extern bool CloseColorProfile(IntPtr profile);

		[DllImport("mscms.dll", SetLastError = true)]
		public static extern bool GetColorProfileHeader(IntPtr profile, ref ProfileHeader profileHeader);

		[DllImport("mscms.dll", SetLastError = true)]
		public static extern IntPtr CreateMultiProfileTransform(IntPtr[] profiles, uint nProfiles, ref uint intents, uint intentsSize, uint transformType, uint flags);

		/// <summary>
		/// Returns the element size in bufferSize; IccProfile calls it first with a null buffer to
		/// learn that size.
		/// </summary>
		[DllImport("mscms.dll", SetLastError = true)]
		public static extern bool GetColorProfileElement(IntPtr profile, uint tag, uint offset, ref uint bufferSize, byte[] buffer, ref bool found);

		[DllImport("mscms.dll", SetLastError = true)]
		public static extern bool DeleteColorTransform(IntPtr transform);

		[DllImport("mscms.dll", SetLastError = true)]
		public static extern bool TranslateBitmapBits(IntPtr hTransform, IntPtr pSrcBits, uint srcPixelFormat, uint width, uint height, uint srcStride, IntPtr pDstBits, uint dstPixelFormat, uint dstStride, IntPtr callback, IntPtr callbackContext);
	}
}
