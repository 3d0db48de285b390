using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDEPostScript class implements the programming of
  /// PostScript page objects. They are derived from the ImGearPDEElement
  /// class and is the base class for no other classes. A PostScript page
  /// object is a PDF object from which PostScript code is emitted.
  /// </summary>
  public sealed class ImGearPDEPostScript : ImGearPDEElement
  {
#region private static methods
    /// <summary>
    /// Creates and returns a PostScript page object element.
    /// </summary>
    /// <param name="pPSAttrsNative">PostScript attributes.</param>
    /// <param name="pDataStreamNative">PostScript data stream.</param>
    /// <param name="szData">PostScript code.</param>
    /// <param name="nLength">Length of PostScript code in bytes.</param>
    /// <returns>A PostScript page object element.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPS_Create")]
    private static extern /* CPDEPostScript* */System.IntPtr PSCreate(
      [In] ImGearPDEPSAttrs pPSAttrsNative,
      /* CPDFStream* */ System.IntPtr pDataStreamNative,
      byte[] szData,
      int nLength);
    /// <summary>
    /// Gets the PostScript operand attributes.
    /// </summary>
    /// <param name="pPostscriptNative">PostScript object.</param>
    /// <param name="pPSAttrsNative">PostScript attributes.</param>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPS_GetAttrs")]
    private static extern void PSGetAttrs(/* CPDEPostScript* */ System.IntPtr pPostscriptNative,
      [In,Out] ImGearPDEPSAttrs pPSAttrsNative);
    /// <summary>
    /// Gets a portion of the PostScript fragment.
    /// </summary>
    /// <param name="pPostscriptNative">PostScript object.</param>
    /// <param name="szBuf">Buffer in which to place the portion of the PostScript fragment.</param>
    /// <param name="nLen">Maximum number of bytes that szBuf should hold.</param>
    /// <param name="nOffset">The byte location within the PostScript fragment which
    /// to begin copying data into szBuf.</param>
    /// <returns>Number of bytes placed into szBuf.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPS_GetData")]
    private static extern int PSGetData(/* CPDEPostScript* */ System.IntPtr pPostscriptNative,
      [MarshalAs(UnmanagedType.LPArray)] byte[] szBuf,
      int nLen,
      int nOffset);
    /// <summary>
    /// Sets the Postscript fragment.
    /// </summary>
    /// <param name="pPostscriptNative">PostScript object.</param>
    /// <param name="szData">PostScript code.</param>
    /// <param name="nLength">Length of PostScript code in bytes.</param>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPS_SetData")]
    private static extern void PSSetData(/* CPDEPostScript* */ System.IntPtr pPostscriptNative, 
      [MarshalAs(UnmanagedType.LPArray)] byte[] szData, 
      int nLength);
    /// <summary>
    /// Returns the stream pointer for wrapping.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPS_GetDataStream")]
    private static extern /* CPDFStream* */System.IntPtr PSGetDataStream(/* CPDEPostScript* */ System.IntPtr pPostscriptNative);
    /// <summary>
    /// Replaces the fragment's data stream.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPS_SetDataStream")]
    private static extern void PSSetDataStream(/* CPDEPostScript* */ System.IntPtr pPostscriptNative,
      /* CPDFStream* */ System.IntPtr pDataStreamNative);
#endregion
#region internal constuctors
    /// <summary>
    /// Adopts the pointer without copying it.
    /// </summary>
    internal ImGearPDEPostScript(/* CPDEPostScript* */ System.IntPtr pPostscriptNative)
    {
      nativeObject = pPostscriptNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="attributes">PostScript attributes.</param>
    /// <param name="dataStream">PostScript data stream.</param>
    /// <param name="data">PostScript code.</param>
    public ImGearPDEPostScript(ImGearPDEPSAttrs attributes, 
      ImGearPDFStream dataStream, byte[] data)
    {
      try
      {
        // A null stream is passed as a zero pointer, so only the byte data is used. The byte count
        // is taken from data.Length, so a null data array throws.
        nativeObject = PSCreate(attributes, dataStream == null ? System.IntPtr.Zero : 
          dataStream.nativeObject, data, data.Length);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
#region public methods
    /// <summary>
    /// Gets the PostScript operand attributes for this PostScript page object.
    /// </summary>
    /// <returns>PostScript attributes.</returns>
    public ImGearPDEPSAttrs GetAttributes()
    {
      // Filled in place. On failure the default-constructed attributes are returned.
      ImGearPDEPSAttrs attributes = new ImGearPDEPSAttrs();
      try
      {
        PSGetAttrs(nativeObject, attributes);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return attributes;
    }
    /// <summary>
    /// Gets a portion of the PostScript fragment.
    /// </summary>
    /// <param name="offset">The byte location within the PostScript fragment which
    /// to begin copying data into the buffer.</param>
    /// <returns>A portion of the PostScript fragment.</returns>
    public byte[] GetData(int offset)
    {
      // Stays null only if an exception occurs.
      byte[] data = null;
      try
      {
        // First pass: a null buffer and zero length ask only for the number of bytes available
        // from offset.
        int dataLength = PSGetData(nativeObject, null, 0, offset);
        // Sized exactly from the first pass. For example, 120 available bytes give a 120-byte
        // array.
        data = new byte[dataLength];
        // Second pass copies the data. The count it returns is not checked against the size
        // reported by the first pass.
        PSGetData(nativeObject, data, data.Length, offset);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return data;
    }
    /// <summary>
    /// Sets the PostScript code.
    /// </summary>
    /// <param name="data">PostScript code.</param>
    public void SetData(byte[] data)
    {
      try
      {
        // The length always matches the array, so the native side never reads past its end. A null
        // array throws.
        PSSetData(nativeObject, data, data.Length);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the PostScript object data stream.
    /// </summary>
    /// <returns>PostScript data stream.</returns>
    public ImGearPDFStream GetDataStream()
    {
      ImGearPDFStream dataStream = null;
      try
      {
        // Wraps the returned pointer without checking for zero.
        dataStream = new ImGearPDFStream(PSGetDataStream(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return dataStream;
    }
    /// <summary>
    /// Sets the PostScript object data stream.
    /// </summary>
    /// <param name="dataStream">PostScript data stream.</param>
    public void SetDataStream(ImGearPDFStream dataStream)
    {
      try
      {
        // Unlike the constructor, a null stream throws here instead of being passed as zero.
        PSSetDataStream(nativeObject, dataStream.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
  }
}
