using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
    /// <summary>
    /// Base class for basic objects, such as Array, Boolean, Integer, Name, Fixed, etc.
    /// </summary>
    public abstract class ImGearPDFBasObj : ImGearPDFObject
    {
        #region Public Properties

        /// <summary>
        /// Gets the PDF basic Object Type
        /// </summary>
        public ImGearPDFBasicType Type
        {
            get
            {
                // NULL is the fallback type when the native call throws and HandleException does
                // not rethrow.
                ImGearPDFBasicType type = ImGearPDFBasicType.NULL;

                try
                {
                    type = CCosObj_GetType(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return type;
            }
        }

        #endregion

        #region Constructor and Destructor

        internal ImGearPDFBasObj()
        {
        }

        /// <summary>
        /// Deletes the native object for every subclass. Wrappers made through the internal handle
        /// constructors also delete the handle they were given.
        /// </summary>
        internal override void ReleaseNative()
        {
            try
            {
                CCosObj_Delete(m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Picks the managed subclass from the native type code. DICTIONARY maps to
        /// ImGearPDFBasDict, and any other code returns null, so callers must check for null.
        /// </summary>
        internal static ImGearPDFBasObj CreateFromHandle(IntPtr handle)
        {
            ImGearPDFBasicType type = CCosObj_GetType(handle);

            switch (type)
            {
                case ImGearPDFBasicType.ARRAY:
                    return new ImGearPDFBasArray(handle);
                case ImGearPDFBasicType.BOOLEAN:
                    return new ImGearPDFBasBool(handle);
                case ImGearPDFBasicType.DICTIONARY:
                    return new ImGearPDFBasDict(handle);
                case ImGearPDFBasicType.FIXED:
                    return new ImGearPDFBasFixed(handle);
                case ImGearPDFBasicType.INTEGER:
                    return new ImGearPDFBasInt(handle);
                case ImGearPDFBasicType.NAME:
                    return new ImGearPDFBasName(handle);
                case ImGearPDFBasicType.NULL:
                    return new ImGearPDFBasNull(handle);
                case ImGearPDFBasicType.STRING:
                    return new ImGearPDFBasString(handle);
                case ImGearPDFBasicType.STREAM:
                    return new ImGearPDFBasStream(handle);
                default:
                    return null;
            }
        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosObj_GetType", CharSet = CharSet.Ansi)]
        private static extern ImGearPDFBasicType CCosObj_GetType(IntPtr obj);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosObj_Delete", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosObj_Delete(IntPtr cosObj);
        #endregion
    }

    /// <summary>
    /// Basic Object that holds a boolean.
    /// </summary>
    public sealed class ImGearPDFBasBool : ImGearPDFBasObj
    {
        #region Public Properties

        /// <summary>
        /// Gets the internal value
        /// </summary>
        public bool Value
        {
            get
            {
                // Returns false both for a stored false and for a failed native read.
                bool value = false;

                try
                {
                    value = CCosBool_GetVal(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return value;
            }
        }

        #endregion

        #region Constructor

        internal ImGearPDFBasBool(IntPtr wrapped)
        {
            m_handle = wrapped;
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <exception cref="ImGearPDFException">ImGearPDFException</exception>
        /// <param name="document">document object that contains the wrapped boolean.</param>
        /// <param name="isIndirect">if true, creates boolean as indirect object.</param>
        /// <param name="value">object value.</param>
        public ImGearPDFBasBool(ImGearPDFDocument document, bool isIndirect, bool value)
        {
            try
            {
                // Bool2Unit converts both flags to the UInt16 form the native signature expects.
                m_handle = CCosBool_Create(document.PDFDoc.m_handle, ImGearPDF.BoolToUShort(isIndirect), ImGearPDF.BoolToUShort(value));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosBool_GetVal", CharSet = CharSet.Ansi)]
        private static extern bool CCosBool_GetVal(IntPtr boolean);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosBool_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosBool_Create(IntPtr doc, System.UInt16 isIndirect, System.UInt16 value);
        #endregion
    }

    /// <summary>
    /// Basic Object that holds a integer.
    /// </summary>
    public sealed class ImGearPDFBasInt : ImGearPDFBasObj
    {
        #region Public Properties

        /// <summary>
        /// Gets the Integer Value.
        /// </summary>
        public int Value
        {
            get
            {
                int value = 0;

                try
                {
                    value = CCosInt_GetVal(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return value;
            }
        }

        #endregion

        #region Constructor

        internal ImGearPDFBasInt(IntPtr wrapped)
        {
            m_handle = wrapped;
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <exception cref="ImGearPDFException">ImGearPDFException</exception>
        /// <param name="document">document object that contains the wrapped integer.</param>
        /// <param name="isIndirect">if true, creates boolean as indirect object.</param>
        /// <param name="value">item value.</param>
        public ImGearPDFBasInt(ImGearPDFDocument document, bool isIndirect, int value)
        {
            try
            {
                // isIndirect uses the UInt16 form, while value is passed unchanged as Int32.
                m_handle = CCosInt_Create(document.PDFDoc.m_handle, ImGearPDF.BoolToUShort(isIndirect), value);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosInt_GetVal", CharSet = CharSet.Ansi)]
        private static extern int CCosInt_GetVal(IntPtr i);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosInt_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosInt_Create(IntPtr doc, System.UInt16 isIndirect, System.Int32 value);
        #endregion
    }

    /// <summary>
    /// Basic Object that holds a fixed point number.
    /// </summary>
    /// <remarks>
    /// fixed point: the high word is the integer part, 
    /// the low word is the fractional portion.</remarks>
    public sealed class ImGearPDFBasFixed : ImGearPDFBasObj
    {
        #region Public Properties

        /// <summary>
        /// Gets the value
        /// </summary>
        public int Value
        {
            get
            {
                int value = 0;

                try
                {
                    // Returns the raw fixed bits, not a converted number.
                    value = CCosFixed_GetVal(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return value;
            }
        }

        #endregion

        #region Constructor and Destructor

        internal ImGearPDFBasFixed(IntPtr wrapped)
        {
            m_handle = wrapped;
        }

        /// <summary>
        /// Internal overload that takes the document handle directly instead of going through
        /// PDFDoc.
        /// </summary>
        internal ImGearPDFBasFixed(FileStorage.PdfDocument owner, bool isIndirect, int value)
        {
            try
            {
                m_handle = CCosFixed_Create(owner.m_handle, ImGearPDF.BoolToUShort(isIndirect), value);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <exception cref="ImGearPDFException">ImGearPDFException</exception>
        /// <param name="document">document object that contains the wrapped fixed.</param>
        /// <param name="isIndirect">if true, creates boolean as indirect object.</param>
        /// <param name="value">item value.</param>
        public ImGearPDFBasFixed(ImGearPDFDocument document, bool isIndirect, int value)
        {
            try
            {
                m_handle = CCosFixed_Create(document.PDFDoc.m_handle, ImGearPDF.BoolToUShort(isIndirect), value);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosFixed_GetVal", CharSet = CharSet.Ansi)]
        private static extern int CCosFixed_GetVal(IntPtr f);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosFixed_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosFixed_Create(IntPtr doc, System.UInt16 isIndirect, System.Int32 value);
        #endregion
    }

    /// <summary>
    /// PDF basic object that holds a string.
    /// </summary>
    public sealed class ImGearPDFBasString : ImGearPDFBasObj
    {
        #region Public Properties

        /// <summary>
        /// gets the string value
        /// </summary>
        public string Value
        {
            get
            {
                // The first call with a null buffer only reports the length. The builder is then
                // sized to that length and filled by the second call.
                System.Text.StringBuilder value = null;

                try
                {
                    int len = 0;
                    CCosString_GetVal(m_handle, null, 0, ref len);
                    value = new System.Text.StringBuilder(len);
                    CCosString_GetVal(m_handle, value, value.Capacity, ref len);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                // If the native call threw and HandleException did not rethrow, value is still
                // null, and this line throws NullReferenceException.
                return value.ToString();
            }
        }

        #endregion

        #region Constructors and Destructor

        internal ImGearPDFBasString(IntPtr wrapped)
        {
            m_handle = wrapped;
        }

        internal ImGearPDFBasString(FileStorage.PdfDocument owner, bool isIndirect, string value)
        {
            try
            {
                // The length passed is the byte count of the ANSI-marshalled string. A null value
                // throws before the native call.
                m_handle = CCosString_Create(owner.m_handle, ImGearPDF.BoolToUShort(isIndirect), value, System.Text.Encoding.Default.GetByteCount(value));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <exception cref="ImGearPDFException">ImGearPDFException</exception>
        /// <param name="document">document object that notes the wrapped string.</param>
        /// <param name="isIndirect">if true, creates boolean as indirect object.</param>
        /// <param name="value">item value.</param>
        public ImGearPDFBasString(ImGearPDFDocument document, bool isIndirect, string value)
        {
            try
            {
                m_handle = CCosString_Create(document.PDFDoc.m_handle, ImGearPDF.BoolToUShort(isIndirect), value, System.Text.Encoding.Default.GetByteCount(value));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        #endregion

        #region DllImports
        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosString_GetVal", CharSet = CharSet.Ansi)]
        private static extern System.Int32 CCosString_GetVal(IntPtr s, [MarshalAs(UnmanagedType.LPStr)] System.Text.StringBuilder s1, System.Int32 s2, ref System.Int32 s3);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosString_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosString_Create(IntPtr doc, System.UInt16 isIndirect, [MarshalAs(UnmanagedType.LPStr)] System.String str, System.Int32 strLen);
        #endregion
    }

    /// <summary>
    /// Basic Object that holds a Stream
    /// </summary>
    public sealed class ImGearPDFBasStream : ImGearPDFBasObj
    {
        #region Public Properties

        /// <summary>
        /// gets the internal stream value
        /// </summary>
        public byte[] Value
        {
            get
            {
                byte[] value = null;

                try
                {
                    // Same two-pass pattern: query the size with a null buffer, allocate exactly
                    // that many bytes, then fetch the data. An empty stream gives a zero-length
                    // array.
                    int sz = 0;
                    CCosStream_GetVal(m_handle, null, 0, ref sz);
                    value = new byte[sz];
                    CCosStream_GetVal(m_handle, value, value.Length, ref sz);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return value;
            }
        }

        /// <summary>
        /// gets the Dictionary associated with this CCosStream
        /// </summary>
        ///<returns>dictionary object associated with this CCosStream</returns>
        public ImGearPDFBasDict Dict
        {
            get
            {
                ImGearPDFBasDict dict = null;

                try
                {
                    IntPtr pDict = CCosStream_GetDict(m_handle);

                    // A new wrapper is created on every read, and it deletes the dictionary handle
                    // when released.
                    dict = new ImGearPDFBasDict(pDict);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return dict;
            }
        }

        #endregion

        #region Constructor and Destructor

        internal ImGearPDFBasStream(IntPtr wrapped)
        {
            m_handle = wrapped;
        }

        internal ImGearPDFBasStream(FileStorage.PdfDocument owner, ImGearPDFStream stream)
        {
            try
            {
                // stream must not be null, because its handle is read before the native call.
                m_handle = CCosStream_Create(owner.m_handle, stream.m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosStream_GetVal", CharSet = CharSet.Ansi)]
        private static extern System.Int32 CCosStream_GetVal(IntPtr s, [MarshalAs(UnmanagedType.LPArray)] System.Byte[] s1, System.Int32 s2, ref System.Int32 size);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosStream_GetDict", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosStream_GetDict(IntPtr s);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosStream_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosStream_Create(IntPtr doc, IntPtr s);
        #endregion
    }

    /// <summary>
    /// PDF Basic object that contains a name.
    /// </summary>
    public sealed class ImGearPDFBasName : ImGearPDFBasObj
    {
        #region Public Properties

        /// <summary>
        /// gets Atom value
        /// </summary>
        public ImGearPDFAtom Value
        {
            get
            {
                ImGearPDFAtom value = null;

                try
                {
                    // Each read wraps the native name pointer in a new atom.
                    value = new ImGearPDFAtom(CCosName_GetVal(m_handle));
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return value;
            }
        }

        #endregion

        #region Constructors and Destructor

        internal ImGearPDFBasName(IntPtr wrapped)
        {
            m_handle = wrapped;
        }

        internal ImGearPDFBasName(FileStorage.PdfDocument owner, bool isIndirect, ImGearPDFAtom name)
        {
            try
            {
                m_handle = CCosName_Create(owner.m_handle, ImGearPDF.BoolToUShort(isIndirect), name.m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <exception cref="ImGearPDFException">ImGearPDFException</exception>
        /// <param name="document">document object that contains the wrapped name.</param>
        /// <param name="isIndirect">if true, creates name as indirect object.</param>
        /// <param name="name">atom object for name.</param>
        public ImGearPDFBasName(ImGearPDFDocument document, bool isIndirect, ImGearPDFAtom name)
        {
            try
            {
                m_handle = CCosName_Create(document.PDFDoc.m_handle, ImGearPDF.BoolToUShort(isIndirect), name.m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosName_GetVal", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosName_GetVal(IntPtr n);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosName_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosName_Create(IntPtr doc, System.UInt16 isIndirect, IntPtr value);
        #endregion
    }

    // Array
    /// <summary>
    /// Basic Object that holds a array.
    /// </summary>
    public sealed class ImGearPDFBasArray : ImGearPDFBasObj
    {
        #region Public Properties

        /// <summary>
        /// Gets the length of the array
        /// </summary>
        public int Length
        {
            get
            {
                // Returns 0 for a failed read, which looks the same as an empty array.
                int length = 0;

                try
                {
                    length = CCosArray_GetLength(m_handle);
                }
                catch (Exception e)
                {
                    this.HandleException(e);
                }

                return length;
            }
        }

        #endregion

        #region Constructor and Destructor

        internal ImGearPDFBasArray(IntPtr wrapped)
        {
            m_handle = wrapped;
        }

        /// <summary>
        /// length is the initial size passed to the native array create call.
        /// </summary>
        internal ImGearPDFBasArray(FileStorage.PdfDocument owner, bool isIndirect, System.UInt32 length)
        {
            try
            {
                m_handle = CCosArray_Create(owner.m_handle, ImGearPDF.BoolToUShort(isIndirect), length);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <exception cref="ImGearPDFException">ImGearPDFException</exception>
        /// <param name="document">document object containing the wrapped array.</param>
        /// <param name="isIndirect">if true, creates array as indirect object.</param>
        /// <param name="length">size of array.</param>
        public ImGearPDFBasArray(ImGearPDFDocument document, bool isIndirect, System.UInt32 length)
        {
            try
            {
                m_handle = CCosArray_Create(document.PDFDoc.m_handle, ImGearPDF.BoolToUShort(isIndirect), length);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Put an object at a certain index
        /// </summary>
        /// <param name="index">position in the array</param>
        /// <param name="value">COS object to put.</param>
        public void Put(int index, ImGearPDFBasObj value)
        {
            try
            {
                // value must not be null, because its handle is dereferenced here.
                CCosArray_Put(m_handle, index, value.m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Put an integer at a certain index
        /// </summary>
        /// <param name="index">position in the dictionary that “i” will be set to.</param>
        /// <param name="isIndirect">if true, creates integer as indirect object.</param>
        /// <param name="value">integer to store in the collection.</param>
        public void PutInt(int index, bool isIndirect, int value)
        {
            try
            {
                CCosArray_PutInt(m_handle, index, ImGearPDF.BoolToUShort(isIndirect), value);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Put an fixed point number at a certain index
        /// </summary>
        /// <param name="index">position in the dictionary that “i” will be set to.</param>
        /// <param name="isIndirect">if true, creates fixed as indirect object.</param>
        /// <param name="value">pointer to the fixed to store in the collection.</param>
        public void PutFixed(int index, bool isIndirect, int value)
        {
            try
            {
                CCosArray_PutFixed(m_handle, index, ImGearPDF.BoolToUShort(isIndirect), value);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Put a boolean at a certain index
        /// </summary>
        /// <param name="index">position in the dictionary that “i” will be set to.</param>
        /// <param name="isIndirect">if true, creates boolean as indirect object.</param>
        /// <param name="value">boolean to store in the collection.</param>
        public void PutBool(int index, bool isIndirect, bool value)
        {
            try
            {
                CCosArray_PutBool(m_handle, index, ImGearPDF.BoolToUShort(isIndirect), ImGearPDF.BoolToUShort(value));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// Puts a name at a certain index
        /// </summary>
        /// <param name="index">position in the dictionary that “i” will be set to.</param>
        /// <param name="isIndirect">if true, creates name as indirect object.</param>
        /// <param name="name">atom object that contains the name to store in the collection.</param>
        public void PutName(int index, bool isIndirect, ImGearPDFAtom name)
        {
            try
            {
                CCosArray_PutName(m_handle, index, ImGearPDF.BoolToUShort(isIndirect), name.m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }
        }

        /// <summary>
        /// gets the XCosObj at a certain index
        /// </summary>
        /// <returns> returns the CCosObj at a CCosArray index. </returns>
        /// <param name="index">zero-based index</param>
        public ImGearPDFBasObj Get(System.UInt32 index)
        {

            ImGearPDFBasObj obj = null;

            try
            {
                // The index is unsigned, unlike Put and RemoveAt, which take a signed int. The
                // result is null for unrecognised element types.
                obj = ImGearPDFBasObj.CreateFromHandle(CCosArray_Get(m_handle, index));
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }

            return obj;
        }

        /// <summary>
        /// Removes the first occurence of the specified value
        /// </summary>
        /// <param name="value">Value to be removed</param>
        public void Remove(ImGearPDFBasObj value)
        {
            try
            {
                // Removes by native handle, so value must wrap an object that the native side can
                // match in this array.
                CCosArray_Remove(m_handle, value.m_handle);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }

        }

        /// <summary>
        /// Removes an element that has the specified 0-based index
        /// </summary>
        /// <param name="index">the 0-based index of the element to remove</param>
        public void RemoveAt(int index)
        {
            try
            {
                // Elements after the index presumably shift down.
                CCosArray_RemoveNth(m_handle, index);
            }
            catch (Exception e)
            {
                this.HandleException(e);
            }

        }

        #endregion

        #region DllImports

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_GetLength", CharSet = CharSet.Ansi)]
        private static extern System.Int32 CCosArray_GetLength(IntPtr array);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_Create", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosArray_Create(IntPtr doc, System.UInt16 isIndirect, System.UInt32 length);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_Put", CharSet = CharSet.Ansi)]
        private static extern void CCosArray_Put(IntPtr array, System.Int32 index, IntPtr obj);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_PutInt", CharSet = CharSet.Ansi)]
        private static extern void CCosArray_PutInt(IntPtr array, System.Int32 index, System.UInt16 isIndirect, System.Int32 value);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_PutFixed", CharSet = CharSet.Ansi)]
        private static extern void CCosArray_PutFixed(IntPtr array, System.Int32 index, System.UInt16 isIndirect, System.Int32 value);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_PutBool", CharSet = CharSet.Ansi)]
        private static extern void CCosArray_PutBool(IntPtr array, System.Int32 index, System.UInt16 isIndirect, System.UInt16 value);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_PutName", CharSet = CharSet.Ansi)]
        private static extern void CCosArray_PutName(IntPtr array, System.Int32 index, System.UInt16 isIndirect, IntPtr value);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_Get", CharSet = CharSet.Ansi)]
        private static extern IntPtr CCosArray_Get(IntPtr array, System.UInt32 i);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_Remove", CharSet = CharSet.Ansi)]
        private static extern void CCosArray_Remove(IntPtr array, IntPtr value);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CCosArray_RemoveNth", CharSet = CharSet.Ansi)]
        private static extern void CCosArray_RemoveNth(IntPtr array, System.Int32 index);
        #endregion
    }
}
