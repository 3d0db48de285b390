/************************************************************
 *                                                          *
 * VectorEntityText.cs:                                     *
 *                                                          *
 * ImGearVectorEntityText class implementation              *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    using App.VectorInterop;
    /// <summary>
    /// This class defines text entity (Text).
    /// </summary>
    public class ImGearVectorEntityText : ImGearVectorEntity {
        /// <summary>
        /// Get the number of text objects.
        /// </summary>
        public int TextObjectCount {
            // Valid indexes for GetTextObject and DeleteTextObject run from 0 to this count minus
            // 1.
            get {
                int result = 0;
                NativeVectorMethods.TextGetTextobjcount(nativeHandle, ref result);
                return result;
            }
        }
        /// <summary>
        /// Get text object by its zero-based index.
        /// </summary>
        /// <param name="index">The zero-based index of text object.</param>
        /// <returns>Text object if any.</returns>
        public ImGearVectorTextObject GetTextObject(int index) {
            IntPtr textObject = IntPtr.Zero;
            // Out-of-range indexes are not checked here; a zero handle from the native call
            // becomes null.
            NativeVectorMethods.TextGetTextobj(nativeHandle, index, ref textObject);
            if (textObject != IntPtr.Zero) {
                return new ImGearVectorTextObject(textObject);
            }
            return null;
        }
        /// <summary>
        /// Create a new text object and insert it after text object with index.
        /// </summary>
        /// <param name="index">The zero-based index of text object after which will be inserted a new text object.</param>
        /// <returns>The new text object.</returns>
        public ImGearVectorTextObject CreateTextObject(int index) {
            IntPtr textObject = IntPtr.Zero;
            // The new object is inserted after index; a zero handle from the native call becomes
            // null.
            NativeVectorMethods.TextCreateTextobj(nativeHandle, index, ref textObject);
            if (textObject != IntPtr.Zero) {
                return new ImGearVectorTextObject(textObject);
            }
            return null;
        }
        /// <summary>
        /// Delete text object with index from text entity.
        /// </summary>
        /// <param name="index">The zero-based index of text object.</param>
        public void DeleteTextObject(int index) {
            // Deleting shifts later indexes down, so any handle already taken for the deleted
            // object should not be used again.
            NativeVectorMethods.TextDeleteTextobj(nativeHandle, index);
        }
        /// <summary>
        /// Get or set the alignment type of text entity.
        /// </summary>
        public int Alignment {
            get {
                int result = 0;
                NativeVectorMethods.TextGetAlignment(nativeHandle, ref result);
                return result;
            }
            set {
                NativeVectorMethods.TextSetAlignment(nativeHandle, value);
            }
        }
        /// <summary>
        /// Get alignment point.
        /// </summary>
        /// <returns>Alignment point.</returns>
        public ImGearVectorPoint2D GetAlignPoint() {
            ImGearVectorPoint2D result = new ImGearVectorPoint2D();
            // The point struct is filled by reference; the default point is returned if the call
            // writes nothing.
            NativeVectorMethods.TextGetAlignpoint(nativeHandle, ref result);
            return result;
        }
        /// <summary>
        /// Set alignment point.
        /// </summary>
        /// <param name="value">Alignment point.</param>
        public void SetAlignPoint(ImGearVectorPoint2D value) {
            // value is a copy, so the caller's point is not changed by the ref call.
            NativeVectorMethods.TextSetAlignpoint(nativeHandle, ref value);
        }

        /// <summary>
        /// Get the point to place text.
        /// </summary>
        /// <returns>The restrict placement.</returns>
        public ImGearVectorPoint2D GetRestrictPoint() {
            ImGearVectorPoint2D result = new ImGearVectorPoint2D();
            NativeVectorMethods.TextGetRestrictpoint(nativeHandle, ref result);
            return result;
        }
        /// <summary>
        /// Set the point to place text.
        /// </summary>
        /// <param name="value">The restrict placement.</param>
        public void SetRestrictPoint(ImGearVectorPoint2D value) {
            // value is a copy, so passing it by ref does not affect the caller's variable.
            NativeVectorMethods.TextSetRestrictpoint(nativeHandle, ref value);
        }

        /// <summary>
        /// Get or set base line.
        /// </summary>
        public float BaseLine {
            get {
                float result = 0;
                NativeVectorMethods.TextGetBaseline(nativeHandle, ref result);
                return result;
            }
            // The baseline value is passed through unchecked.
            set { NativeVectorMethods.TextSetBaseline(nativeHandle, value); }
        }

        /// <summary>
        /// Copy settings from one text entity to another one.
        /// </summary>
        /// <param name="textEntity">The text entity to copy settings from.</param>                
        public void CopySettingsFrom(ImGearVectorEntityText textEntity) {
            // A null textEntity throws NullReferenceException when its handle is read.
            NativeVectorMethods.TextCopysettingsFrom(nativeHandle, textEntity.nativeHandle);
        }

        /// <summary>
        /// Internal so text entities are only wrapped around existing native handles.
        /// </summary>
        internal ImGearVectorEntityText(IntPtr h): base(h) {}
    }
}
