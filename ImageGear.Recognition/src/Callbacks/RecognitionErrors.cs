/*
 * Turns native recognition status codes into managed outcomes: zero returns at once, the listed
 * warning codes raise an ImGearWarning, and any other code throws an ImGearException carrying the
 * engine's text. The rectangle helpers copy the four edges between IImGearRectangle and RECT in
 * either direction.
 */
using System;
using ImageGear.Core;
using ImageGear.Recognition;


namespace ImageGear.Recognition.Callbacks
{
        internal class RecognitionErrors
        {
		public static void LogMessage(string message)
		{
		}

		internal static void ThrowOnError(int errorCode)
		{
			if (errorCode == 0)
			{
				return;
			}
			int result;
			int length = 0;
			// The first call passes no buffer, so the engine reports only the text length, which
			// then sizes the StringBuilder for the second call; a failing length query is itself
			// thrown through this method.
			result = NativeRecognition.kRecGetErrorUIText(errorCode, 0, "", IntPtr.Zero, out length);
			ThrowOnError(result);
			System.Text.StringBuilder text = new System.Text.StringBuilder(length);
			result = NativeRecognition.kRecGetErrorUIText(errorCode, 0, "", text, out length);
			if (text.Length > 2 && text.ToString().EndsWith("\r\n"))
			{
				text.Length -= 2;
			}
			ImGearRecErrorCodes code = (ImGearRecErrorCodes)errorCode;
			string message = string.Format("{0} (0x{1:X}): {2} Value1:0x{1:X}", new object[]
			{
				code.ToString(),
				errorCode,
				text
			});
			try
			{
				// Warning codes return right after raising the warning, so the throw below runs
				// only for other codes or when raising the warning throws.
				switch (code)
				{
					case ImGearRecErrorCodes.FILE_NOMORE_WARN:
					case ImGearRecErrorCodes.CHR_NOMORE_WARN:
					case ImGearRecErrorCodes.API_INIT_WARN:
					case ImGearRecErrorCodes.IMG_NOMORE_WARN:
					case ImGearRecErrorCodes.NO_TXT_WARN:
					case ImGearRecErrorCodes.OCR_NO_MODULE_WARN:
					case ImGearRecErrorCodes.SPL_NOMORE_WARN:
						ImGearWarning.Warning(ImGearErrorCodes.REC_FAILURE, message);
						return;
				}
			}
			catch
			{
			}
			ImGearException.ThrowError(ImGearErrorCodes.REC_FAILURE, message);
		}

		internal static void ToNativeRect(IImGearRectangle rectangle, ref RECT nativeRect)
		{
			nativeRect.left = rectangle.Left;
			nativeRect.top = rectangle.Top;
			nativeRect.right = rectangle.Right;
			nativeRect.bottom = rectangle.Bottom;
		}

		internal static void FromNativeRect(ref RECT nativeRect, IImGearRectangle rectangle)
		{
			rectangle.Left = nativeRect.left;
			rectangle.Top = nativeRect.top;
			rectangle.Right = nativeRect.right;
			rectangle.Bottom = nativeRect.bottom;
		}
        }
}
