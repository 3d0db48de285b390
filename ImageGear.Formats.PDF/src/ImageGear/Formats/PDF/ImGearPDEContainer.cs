using System;
using System.Runtime.InteropServices;

using ImageGear.Formats.PDF;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDEContainer class implements the programming of
  /// container elements. Container elements are used to assign a
  /// user-defined dictionary to a collection of page elements.
  /// It is derived from the ImGearPDEElement class and is the base
  /// class for no other classes.
  /// </summary>
  public sealed class ImGearPDEContainer : ImGearPDEElement
  {
#region private static methods
    /// <summary>
    /// Writes both the dictionary pointer and the inline flag through ref parameters.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEContainer_GetDict")]
    private static extern bool ContainerGetDict(/* CPDEContainer* */ System.IntPtr containerNative, 
      ref /* CBasicDict* */ System.IntPtr pDict, 
      ref bool pbIsInline);
    /// <summary>
    /// The inline flag is taken as a ushort, so callers convert the bool with ImGearPDF.a.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEContainer_Create")]
    private static extern /* CPDEContainer* */System.IntPtr ContainerCreate(/* CBasicAtom* */ System.IntPtr pTagAtom, 
      /* CBasicObj* */System.IntPtr pDict, 
      ushort bIsInline);
    /// <summary>
    /// Unlike ContainerCreate, this takes the inline flag as a marshalled bool.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEContainer_SetDict")]
    private static extern void ContainerSetDict(/* CPDEContainer* */ System.IntPtr containerNative, 
      /* CBasicDict* */ System.IntPtr pDict, 
      bool bIsInline);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEContainer_GetContent")]
    private static extern /* CPDEContent* */System.IntPtr ContainerGetContent(/* CPDEContainer* */ System.IntPtr containerNative);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEContainer_SetContent")]
    private static extern void ContainerSetContent(/* CPDEContainer* */ System.IntPtr containerNative,
      /* CPDEContent* */System.IntPtr pContent);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEContainer_GetMCTag")]
    private static extern /* CBasicAtom* */System.IntPtr ContainerGetMCTag(/* CPDEContainer* */ System.IntPtr containerNative);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEContainer_SetMCTag")]
    private static extern void ContainerSetMCTag(/* CPDEContainer* */ System.IntPtr containerNative,
      /* CBasicAtom* */System.IntPtr pTagAtom);
#endregion
#region public properties
    /// <summary>
    /// Gets a value indicating whether the container dictionary is stored inline.
    /// </summary>
    public bool IsDictionaryInline
    {
      // Uses the same native getter as GetDictionary but keeps only the flag. Returns false on
      // failure.
      get 
      {
        bool isInline = false;
        try
        {
          // container's dictionary parm is set to zero to get the value of isInline.
          ImGearPDFBasDict dict = new ImGearPDFBasDict(System.IntPtr.Zero);
          // The ref passes the wrapper's field directly so the native side can fill it in place.
          ContainerGetDict(nativeObject, ref dict.m_handle, ref isInline);
          // Disposes the temporary wrapper right away, because only isInline is needed here.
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
    internal ImGearPDEContainer(/* CPDEContainer* */ System.IntPtr pContainerNative)
    {
      nativeObject = pContainerNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="tag">The tag used by the container.</param>
    /// <param name="dictionary">The optional content dictionary.</param>
    /// <param name="isInline">True if the dictionary is in line in
    /// the content stream.</param>
    public ImGearPDEContainer(ImGearPDFAtom tag, ImGearPDFBasObj dictionary, 
      bool isInline)
    {
      try
      {
        // A null tag or dictionary throws before the native call.
        nativeObject = ContainerCreate(tag.nativeObject, dictionary.nativeObject, 
          ImGearPDF.BoolToUShort(isInline));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="tag">The tag used by the container.</param>
    /// <param name="dictionary">The optional content dictionary.</param>
    /// <param name="isInline">True if the dictionary is in line in
    /// the content stream.</param>
    public ImGearPDEContainer(ImGearPDFAtom tag, ImGearPDFDictionary dictionary,
      bool isInline)
    {
      try
      {
        // Same as the other constructor, but first converts the dictionary to its underlying
        // object.
        nativeObject = ContainerCreate(tag.nativeObject, dictionary.GetBasObj().nativeObject, 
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
    /// <returns>The dictionary.</returns>
    public ImGearPDFBasDict GetDictionary()
    {
      // Created with a zero pointer that the native getter overwrites through ref. On failure the
      // wrapper still holds zero, not null.
      ImGearPDFBasDict returnValue = new ImGearPDFBasDict(System.IntPtr.Zero);
      try
      {
        bool isInline = false;
        // The inline flag is read but thrown away; use IsDictionaryInline to get it.
        ContainerGetDict(nativeObject, ref returnValue.m_handle, ref isInline);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Sets the dictionary associated with this element.
    /// This dictionary is not owned by the container object,
    /// so it is suggested that you call GetDictionary in
    /// order to obtain the ImGearPDFBasDict object.
    /// </summary>
    /// <param name="dictionary">The dictionary.</param>
    /// <param name="isInline">True if the dictionary does not
    /// contain an object number and this dictionary is
    /// require the 9.BDC operator.</param>
    public void SetDictionary(ImGearPDFBasDict dictionary, bool isInline)
    {
      try
      {
        // Passes the dictionary pointer directly. A null dictionary throws before the native call.
        ContainerSetDict(nativeObject, dictionary.nativeObject, isInline);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the content associated with this container.
    /// </summary>
    /// <returns>Content.</returns>
    public ImGearPDEContent GetContent()
    {
      ImGearPDEContent returnValue = null;
      try
      {
        // Wraps the returned pointer without checking for zero.
        returnValue = new ImGearPDEContent(ContainerGetContent(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Sets the content associated with this container.
    /// When setting this content the ownership is transfered from the caller
    /// to the container and the content must not be destroyed. Ownership is
    /// transfered back to the caller when get content is called.
    /// </summary>
    /// <param name="content">The content.</param>
    public void SetContent(ImGearPDEContent content)
    {
      try
      {
        // A null content throws before the native call.
        ContainerSetContent(nativeObject, content.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the MC tag associated with this container.
    /// </summary>
    /// <returns>Tag.</returns>
    public ImGearPDFAtom GetMCTag()
    {
      ImGearPDFAtom returnValue = null;
      try
      {
        // Wraps the returned pointer without checking for zero.
        returnValue = new ImGearPDFAtom(ContainerGetMCTag(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Sets the MC tag associated with this container.
    /// </summary>
    /// <param name="tag">MC tag. Pass in a null atom to disassociate the MCID
    /// value with this container, and thus making it an artifact.</param>
    public void SetMCTag(ImGearPDFAtom tag)
    {
      try
      {
        // A null tag is replaced by a default-constructed atom, so the native side always gets an
        // atom object.
        if (null == tag)
        {
          tag = new ImGearPDFAtom();
        }
        ContainerSetMCTag(nativeObject, tag.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
  }
}
