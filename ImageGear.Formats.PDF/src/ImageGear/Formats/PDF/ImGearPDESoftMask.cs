using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDESoftMask class implements the programming of
  /// mask elements. It is derived from the ImGearPDEElement and
  /// is the base class for no other classes.
  /// </summary>
  public sealed class ImGearPDESoftMask : ImGearPDEElement
  {
#region private static methods
    /// <summary>
    /// Gets the name.
    /// </summary>
    /// <param name="pSoftMaskNative">Mask.</param>
    /// <returns>Name.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDESoftMask_GetName")]
    private static extern /* CBasicAtom* */System.IntPtr SoftMaskGetName(/* CPDESoftMask* */ System.IntPtr pSoftMaskNative);
    /// <summary>
    /// Create un-named mask.
    /// </summary>
    /// <param name="pDocNative">PDF document.</param>
    /// <param name="nType">Mask creation type.</param>
    /// <param name="pFormNative">Form.</param>
    /// <returns>New mask.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDESoftMask_Create")]
    private static extern /* CPDESoftMask* */System.IntPtr SoftMaskCreate(/* CPDFDoc* */ System.IntPtr pDocNative, 
      ImGearPDESoftMaskCreateFlags nType, 
      /* CPDEForm* */System.IntPtr pFormNative);
    /// <summary>
    /// Create a named mask.
    /// </summary>
    /// <param name="pAtomNative">Atom containing the mask name.</param>
    /// <returns>New mask.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDESoftMask_CreateFromName")]
    private static extern /* CPDESoftMask* */System.IntPtr SoftMaskCreateFromName(/* CBasicAtom* */ System.IntPtr pAtomNative);
    /// <summary>
    /// Gets the mask,
    /// </summary>
    /// <param name="softMaskNative">Mask.</param>
    /// <param name="pFormMatrix">Matrix.</param>
    /// <returns>Form containing mask.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDESoftMask_AcquireForm")]
    private static extern /* CPDEForm* */System.IntPtr SoftMaskAcquireForm(/* CPDESoftMask* */ System.IntPtr softMaskNative, [In] ImGearPDFFixedMatrix pFormMatrix);
    /// <summary>
    /// Takes a native pointer to the group to attach to the mask.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDESoftMask_SetXGroup")]
    private static extern void SoftMaskSetXGroup(/* CPDESoftMask* */ System.IntPtr softMaskNative,
      /* CPDEXGroup* */ System.IntPtr pXGroup);
    /// <summary>
    /// Returns the number of color components. A null array with zero length asks only for that
    /// count.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDESoftMask_GetBackdropColor")]
    private static extern int SoftMaskGetBackdropColor(/* CPDESoftMask* */ System.IntPtr softMaskNative,
      [MarshalAs(UnmanagedType.LPArray)] int[] backdropColor, 
      int nLen);
    /// <summary>
    /// The length tells the native side how many components to read.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDESoftMask_SetBackdropColor")]
    private static extern void SoftMaskSetBackdropColor(/* CPDESoftMask* */ System.IntPtr softMaskNative,
      [MarshalAs(UnmanagedType.LPArray)] int[] colorArray, 
      int nLen);
#endregion
#region public properties
    /// <summary>
    /// Gets the name.
    /// </summary>
    public ImGearPDFAtom Name
    {
      // Wraps the returned name pointer without checking for zero.
      get 
      {
        ImGearPDFAtom returnValue = null;
        try
        {
          returnValue = new ImGearPDFAtom(SoftMaskGetName(nativeObject));
        }
        catch (Exception exception)
        {
          ExceptionThrown(exception);
        }
        return returnValue;
      }
    }
#endregion
#region internal constructors
    /// <summary>
    /// Adopts the pointer without copying it.
    /// </summary>
    internal ImGearPDESoftMask(/* CPDESoftMask* */ System.IntPtr pSoftMaskNative)
    {
      nativeObject = pSoftMaskNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="document">Document.</param>
    /// <param name="type">Creation type.</param>
    /// <param name="form">The form of the soft mask. This parameter can be null,
    /// in which case form/mask will have to be assigned later.</param>
    public ImGearPDESoftMask(ImGearPDFDocument document, 
      ImGearPDESoftMaskCreateFlags type, ImGearPDEForm form)
    {
      try
      {
        // A null form becomes a zero pointer, so the form can be assigned later. A null document
        // throws.
        nativeObject = SoftMaskCreate(document.PDFDoc.CosDoc, type, 
          form == null ? System.IntPtr.Zero : form.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="name">Soft mask name.</param>
    public ImGearPDESoftMask(ImGearPDFAtom name)
    {
      try
      {
        // A null name is replaced by a default-constructed atom before the native call.
        if (null == name)
        {
          name = new ImGearPDFAtom();
        }
        nativeObject = SoftMaskCreateFromName(name.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
#region public methods
    /// <summary>
    /// Gets form containing mask.
    /// </summary>
    /// <param name="matrix">Matrix.</param>
    /// <returns>Form containing mask.</returns>
    public ImGearPDEForm GetForm(ImGearPDFFixedMatrix matrix)
    {
      ImGearPDEForm returnValue = null;
      try
      {
        // The matrix is passed in only. The acquired form is wrapped as a new form object.
        returnValue = new ImGearPDEForm(SoftMaskAcquireForm(nativeObject, matrix));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Sets the form.
    /// </summary>
    /// <param name="form">Form.</param>
    public void SetForm(ImGearPDEForm form)
    {
      try
      {
        // Passes the form's pointer to the native SetXGroup entry. A null form throws.
        SoftMaskSetXGroup(nativeObject, form.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the backdrop color.
    /// </summary>
    /// <returns>Backdrop.</returns>
    public int[] GetBackdropColor()
    {
      int[] returnValue = null;
      try
      {
        // First pass gets the component count, for example 3 components giving a 3-element array.
        int backdropColorLength = SoftMaskGetBackdropColor(nativeObject, null, 0);
        returnValue = new int[backdropColorLength];
        // Second pass fills the array sized in the first pass.
        SoftMaskGetBackdropColor(nativeObject, returnValue, returnValue.Length);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Sets the backdrop color.
    /// </summary>
    /// <param name="colorValues">Backdrop color.</param>
    public void SetBackdropColor(int[] colorValues)
    {
      try
      {
        // A null array throws. The length always matches the array.
        SoftMaskSetBackdropColor(nativeObject, colorValues, colorValues.Length);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
  }
}
