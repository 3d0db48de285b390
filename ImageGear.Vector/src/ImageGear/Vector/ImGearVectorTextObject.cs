/************************************************************
 *                                                          *
 * VectorTextObject.cs:                                     *
 *                                                          *
 * ImGearVectorTextObject class implementation              *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines a text object (TextObject).
    /// </summary>
    public class ImGearVectorTextObject : ImGearVectorObject {
        /// <summary>
        /// Get or set the text object string.
        /// </summary>
        public string Text {
            // The text is read into a fixed 1024-byte buffer, and its length is passed so the
            // native side knows the buffer's limit.
            get {
                byte[] result = new byte[1024];
                NativeVectorMethods.TextobjGetText(nativeHandle, result, result.Length);
                return NativeHelper.BytesToString(result);
            }
            set {
                // The string is converted to bytes before the call; the encoding is whatever
                // NativeHelper uses.
                NativeVectorMethods.TextobjSetText(nativeHandle, NativeHelper.StringToBytes(value));
            }
        }
        /// <summary>
        /// Get or set the vector font of text object.
        /// </summary>
        public ImGearVectorFont Font {
            get {
                // A zero font handle comes back as null instead of a wrapper.
                IntPtr font = IntPtr.Zero;
                NativeVectorMethods.TextobjGetFont(nativeHandle, ref font);
                if (font != IntPtr.Zero) {
                    return new ImGearVectorFont(font);
                }
                return null;
            }
            set {
                // Only the handle of the given font is passed; a null value throws
                // NullReferenceException before the native call.
                NativeVectorMethods.TextobjSetFont(nativeHandle, value.nativeHandle);
            }
        }
        /// <summary>
        /// Get or set the width of text object font.
        /// </summary>
        public float FontWidth {
            get {
                float result = 0;
                NativeVectorMethods.TextobjGetFontwidth(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.TextobjSetFontwidth(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the height of text object font.
        /// </summary>
        public float FontHeight {
            get {
                float result = 0.0f;
                NativeVectorMethods.TextobjGetFontheight(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.TextobjSetFontheight(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the base vertical offset of text relative to alignment point.
        /// </summary>
        public float CharBase {
            get {
                float result = 0.0f;
                NativeVectorMethods.TextobjGetCharbase(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.TextobjSetCharbase(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the up vertical offset of text relative to alignment point.
        /// </summary>
        public float CharUp {
            get {
                float result = 0.0f;
                NativeVectorMethods.TextobjGetCharup(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.TextobjSetCharup(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get or set the spacing between characters of string.
        /// </summary>
        public float CharSpacing {
            get {
                float result = 0.0f;
                NativeVectorMethods.TextobjGetCharspacing(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.TextobjSetCharspacing(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get text color.
        /// </summary>
        /// <returns>The color of text.</returns>
        public ImGearVectorColorEx GetTextColor() {
            // The color is filled in place by the native call; if it writes nothing the default
            // struct is returned.
            ImGearVectorColorEx result = new ImGearVectorColorEx();
            NativeVectorMethods.TextobjGetColor(nativeHandle, ref result);
            return result;
        }
        /// <summary>
        /// Set text color.
        /// </summary>
        /// <param name="value">The text color to set.</param>
        public void SetTextColor(ImGearVectorColorEx value) {
            NativeVectorMethods.TextobjSetColor(nativeHandle, value);
        }
        /// <summary>
        /// Copy all the font settings of another text object to of this one.
        /// </summary>
        /// <param name="textObject">The text object from were the font settings are copied</param>
        public void CopySettingsFrom(ImGearVectorTextObject textObject) {
            // The source handle is read from textObject, so a null argument throws
            // NullReferenceException.
            NativeVectorMethods.TextobjCopysettingsFrom(nativeHandle, textObject.nativeHandle);
        }
        /// <summary>
        /// Get the width of the text
        /// </summary>
        /// <param name="text">The text to be measured</param>
        /// <returns>The width of the text characters terminated by 0</returns>
        public float GetTextWidth(string text) {
            float result = 0;
            // A null argument measures this object's own current Text, read through the property,
            // instead of an empty string.
            if (text == null) {
                NativeVectorMethods.TextobjGetTextwidth(nativeHandle, NativeHelper.StringToBytes(Text), ref result);
            }
            else {
                NativeVectorMethods.TextobjGetTextwidth(nativeHandle, NativeHelper.StringToBytes(text), ref result);
            }
            return result;
        }

        /// <summary>
        /// Get or set flags for text object
        /// </summary>
        public int Flags {
            get {
                int result = 0;
                NativeVectorMethods.TextobjGetFlags(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.TextobjSetFlags(nativeHandle, value);
            }
        }

        /// <summary>
        /// Unlike the entity wrappers, this class sets nativeHandle directly rather than passing it
        /// to a base constructor.
        /// </summary>
        internal ImGearVectorTextObject(IntPtr h) {
            nativeHandle = h;
        }
    }
}
