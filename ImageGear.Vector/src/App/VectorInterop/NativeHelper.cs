/*
 * Turns raw native handles and byte buffers into managed values for the vector wrappers.
 * CreateEntity asks the native layer what kind of entity a handle is and picks the matching
 * ImGearVectorEntity subclass, so containers and views hand back typed objects. BytesToString and
 * StringToBytes convert between single-byte character buffers and strings by casting each byte to
 * or from one char.
 */
using System;
using ImageGear.Vector;

namespace App.VectorInterop {
	internal class  NativeHelper {
		/// <summary>
		/// Returns null for a zero handle and for any kind that has no case below. Every named
		/// ImGearVectEntities member except UNKNOWN has a case. Each call wraps the handle in a new
		/// object, so two calls on one handle give two distinct instances.
		/// </summary>
		public static ImageGear.Vector.ImGearVectorEntity CreateEntity(IntPtr handle) {
			if (handle == IntPtr.Zero) {
				return null;
			}
			// Starts at UNKNOWN so that, if EntGetType writes nothing, the switch falls through to
			// null.
			ImGearVectEntities type = ImGearVectEntities.UNKNOWN;
			NativeVectorMethods.EntGetType(handle, ref type);
			switch (type) {
			case ImGearVectEntities.EASYLINE:
				return new ImGearVectorEntityEasyline(handle);
			case ImGearVectEntities.BLOCK:
				return new ImGearVectorEntityBlock(handle);
			case ImGearVectEntities.ARC:
				return new ImGearVectorEntityArc(handle);
			case ImGearVectEntities.BEZIER_CURVE:
				return new ImGearVectorEntityBeziercurve(handle);
			case ImGearVectEntities.BEZIER_SURFACE:
				return new ImGearVectorEntityBeziersurface(handle);
			case ImGearVectEntities.CONNECTION:
				return new ImGearVectorEntityConnection(handle);
			case ImGearVectEntities.EASY_SURFACE:
				return new ImGearVectorEntityEasysurface(handle);
			case ImGearVectEntities.ELLIPSE:
				return new ImGearVectorEntityEllipse(handle);
			case ImGearVectEntities.FIGURE:
				return new ImGearVectorEntityFigure(handle);
			case ImGearVectEntities.NURBS_CURVE:
				return new ImGearVectorEntityNURBScurve(handle);
			case ImGearVectEntities.NURBS_SURFACE:
				return new ImGearVectorEntityNURBSsurface(handle);
			case ImGearVectEntities.POLYLINE:
				return new ImGearVectorEntityPolyline(handle);
			case ImGearVectEntities.POLYLINEEX:
				return new ImGearVectorEntityPolylineEx(handle);
			case ImGearVectEntities.RASTER:
				return new ImGearVectorEntityRaster(handle);
			case ImGearVectEntities.TEXT:
				return new ImGearVectorEntityText(handle);
			case ImGearVectEntities.VIEWPORT:
				return new ImGearVectorEntityViewport(handle);
			case ImGearVectEntities.GEOMETRY:
				return new ImGearVectorEntityGeometry(handle);
			case ImGearVectEntities.INSERTION:
				return new ImGearVectorEntityInsertion(handle);
			case ImGearVectEntities.SOLID:
				return new ImGearVectorEntitySolid(handle);
			}
			return null;
		}

		/// <summary>
		/// Reads up to the first zero byte, or the whole array if there is none, and each byte
		/// becomes the char with the same code. For example, bytes {65, 66, 0, 67} give "AB".
		/// </summary>
		public static string BytesToString(byte[] bytes) {
			int length = 0;
			for (; length < bytes.Length; length++) {
				if (bytes[length] == 0) {
					break;
				}
			}
			char[] chars = new char[length];
			for (int index = 0; index < length; index++) {
				chars[index] = (char)bytes[index];
			}
			return new string(chars);
		}

		/// <summary>
		/// Counts chars up to and including the first zero char to size the array, and each char
		/// keeps only its low byte when cast. With no zero char in text, the array is exactly
		/// text.Length long and carries no terminator, so "AB" gives {65, 66}.
		/// </summary>
		public static byte[] StringToBytes(string text) {
			char[] chars = text.ToCharArray(0, text.Length);
			int length = 0;
			for (; length < chars.Length; length++) {
				if (chars[length] == 0) {
					length++;
					break;
				}
			}
			byte[] bytes = new byte[length];
			length = 0;
			for (; length < chars.Length; length++) {
				bytes[length] = (byte)chars[length];
			}
			return bytes;
		}

	}
}
