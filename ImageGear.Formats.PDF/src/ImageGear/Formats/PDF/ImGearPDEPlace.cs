using System;
using System.Runtime.InteropServices;

using ImageGear.Formats.PDF;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDEPlace class implements the programming of
  /// place elements. Place elements are used to assign a
  /// user-defined dictionary to a collection of page elements.
  /// It is derived from the ImGearPDEElement class and is the
  /// base class for no other classes.
  /// </summary>
  public sealed class ImGearPDEPlace : ImGearPDEElement
  {
#region private static methods
    /// <summary>
    /// Writes both the dictionary pointer and the inline flag through ref parameters.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPlace_GetDict")]
    private static extern bool PlaceGetDict(/* CPDEPlace* */ System.IntPtr placeNative, 
      ref /* CBasicDict* */ System.IntPtr pDict, 
      ref bool pbIsInline);
    /// <summary>
    /// The inline flag is taken as a ushort and converted with ImGearPDF.a.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPlace_Create")]
    private static extern /* CPDEPlace* */System.IntPtr PlaceCreate(/* CBasicAtom* */ System.IntPtr pTagAtom, 
      /* CBasicObj* */System.IntPtr pDict, 
      ushort bIsInline);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPlace_SetDict")]
    private static extern void PlaceSetDict(/* CPDEPlace* */ System.IntPtr placeNative, 
      /* CBasicDict* */ System.IntPtr pDict, 
      bool bIsInline);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPlace_GetMCTag")]
    private static extern /* CBasicAtom* */System.IntPtr PlaceGetMCTag(/* CPDEPlace* */ System.IntPtr placeNative);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEPlace_SetMCTag")]
    private static extern void PlaceSetMCTag(/* CPDEPlace* */ System.IntPtr placeNative,
      /* CBasicAtom* */System.IntPtr tag);
#endregion
#region public properties
    /// <summary>
    /// Gets a value indicating whether the place dictionary is stored inline.
    /// </summary>
    public bool IsDictionaryInline
    {
      // Returns false on failure as well as when the dictionary is not inline.
      get 
      {
        bool isInline = false;
        try
        {
          // place's dictionary parm is set to zero to get the value of isInline
          ImGearPDFBasDict dict = new ImGearPDFBasDict(System.IntPtr.Zero);
          // The native side fills the wrapper's field through ref.
          PlaceGetDict(nativeObject, ref dict.m_handle, ref isInline);
          // Disposes the temporary wrapper right away, because only the flag is kept.
          dict.Dispose();
        }
        catch (Exception exception)
        {
          ExceptionThrown(exception);
        }
        return isInline;
      }
    }
#endregion
#region internal constructors
    /// <summary>
    /// Adopts the pointer without copying it.
    /// </summary>
    internal ImGearPDEPlace(/* CPDEPlace* */ System.IntPtr pPlaceNative)
    {
      nativeObject = pPlaceNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="tag">The tag used by the Place.</param>
    /// <param name="dictionary">The optional content dictionary.</param>
    /// <param name="isInline">True if the dictionary is in line in
    /// the content stream.</param>
    public ImGearPDEPlace(ImGearPDFAtom tag, ImGearPDFBasObj dictionary, 
      bool isInline)
    {
      try
      {
        // Null arguments throw before the native call.
        nativeObject = PlaceCreate(tag.nativeObject, dictionary.nativeObject, 
          ImGearPDF.BoolToUShort(isInline));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
#region public methods
    /// <summary>
    /// Gets the dictionary associated with this element.
    /// </summary>
    /// <returns>Dictionary.</returns>
    public ImGearPDFBasDict GetDictionary()
    {
      // Starts at a zero pointer. On failure a wrapper around zero is returned, not null.
      ImGearPDFBasDict returnValue = new ImGearPDFBasDict(System.IntPtr.Zero);
      try
      {
        bool isInline = false;
        // The inline flag is discarded here.
        PlaceGetDict(nativeObject, ref returnValue.m_handle, ref isInline);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Sets the dictionary associated with this element.
    /// This dictionary is not owned by the Place object,
    /// so it is suggested that you call GetDictionary in
    /// order to obtain the ImGearPDFBasDict object.
    /// </summary>
    /// <param name="dictionary">Dictionary.</param>
    /// <param name="isInline">True if the dictionary does not
    /// contain an object number and this dictionary is
    /// require the 9.BDC operator.</param>
    public void SetDictionary(ImGearPDFBasDict dictionary, bool isInline)
    {
      try
      {
        // A null dictionary throws before the native call.
        PlaceSetDict(nativeObject, dictionary.nativeObject, isInline);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the MC tag associated with this Place.
    /// </summary>
    /// <returns>Tag.</returns>
    public ImGearPDFAtom GetMCTag()
    {
      ImGearPDFAtom returnValue = null;
      try
      {
        // Wraps the returned pointer without checking for zero.
        returnValue = new ImGearPDFAtom(PlaceGetMCTag(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Sets the MC tag associated with this Place.
    /// </summary>
    /// <param name="tag">A MC tag. Pass in a null atom to disassociate the MCID
    /// value with this container, and thus making it an artifact.</param>
    public void SetMCTag(ImGearPDFAtom tag)
    {
      try
      {
        // A null tag is replaced by a default-constructed atom, so a valid atom object always
        // reaches the native side.
        if (null == tag)
        {
          tag = new ImGearPDFAtom();
        }
        PlaceSetMCTag(nativeObject, tag.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
  }
}
