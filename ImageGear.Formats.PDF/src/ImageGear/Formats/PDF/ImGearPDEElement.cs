using System;
using System.Runtime.InteropServices;

using FileStorage;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The abstract ImGearPDEElement class implements the programming of
  /// object elements. It is derived from ImGearPDEObject class and is
  /// the base class for the ImGearPDEClip, ImGearPDEContainer, ImGearPDEForm,
  /// ImGearPDEGroup, ImGearPDEImage, ImGearPDEPath, ImGearPDEPlace,
  /// ImGearPDEPostScript, ImGearPDESoftMask, ImGearPDEShading, ImGearPDEText,
  /// ImGearPDETextItem, ImGearPDEXGroup, and ImGearPDEXObject classes.
  /// </summary>
  public abstract class ImGearPDEElement : ImGearPDEObject
  {
#region private static methods
    /// <summary>
    /// Determines whether the graphics state of the page element object is set.
    /// </summary>
    /// <param name="elementNative">Native object.</param>
    /// <param name="setGlobalGState">Indicates whether the element's graphics state
    /// is set(TRUE) or not(FALSE).</param>
    /// <returns>True if the graphics state of the page element object is set;
    /// otherwise false</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_HasGState")]
    private static extern bool ElementHasGState(/* CPDEElement* */System.IntPtr elementNative, 
      [In,Out] NativeGraphicState setGlobalGState);
    /// <summary>
    /// Gets the unique id assigned to the page element.
    /// </summary>
    /// <param name="elementNative">Native object.</param>
    /// <returns>Unique Id assigned to the page element.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_GetUniqueId")]
    private static extern int ElementGetUniqueId(/* CPDEElement* */System.IntPtr elementNative);
    /// <summary>
    /// Calling this method deletes the page element.
    /// </summary>
    /// <param name="elementNative">Native object.</param>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_Delete")]
    private static extern void ElementDelete(/* CPDEElement* */System.IntPtr elementNative);
    /// <summary>
    /// This method calculates whether the given point lies on the object's analytic edges.
    /// </summary>
    /// <param name="elementNative">Native object.</param>
    /// <param name="point">The coordinates of the point to check.</param>
    /// <returns>True if the given point lies on the object's analytic edges; otherwise false </returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_IsAtPoint")]
    private static extern bool ElementIsAtPoint(/* CPDEElement* */System.IntPtr elementNative, 
      [In]ImGearPDFFixedPoint point);
    /// <summary>
    /// This method calculates whether the polygon defined by the rectangle
    /// intersects the path its data.
    /// </summary>
    /// <param name="elementNative">Native object.</param>
    /// <param name="rect">The rectangle to be checked.</param>
    /// <returns>True if the path intersects the polygon defined by <paramref
    /// name="rect" />; otherwise false.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_IsAtRect")]
    private static extern bool ElementIsAtRect(/* CPDEElement* */System.IntPtr elementNative, 
      [In]ImGearPDFFixedRect rect);
    /// <summary>
    /// Fills a caller-allocated matrix, so GetMatrix must pass a fresh instance.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_GetMatrix")]
    private static extern void ElementGetMatrix(/* CPDEElement* */System.IntPtr elementNative, 
      [In,Out] ImGearPDFFixedMatrix matrix);
    /// <summary>
    /// The matrix is only read by the native side; the managed instance is not updated.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_SetMatrix")]
    private static extern void ElementSetMatrix(/* CPDEElement* */System.IntPtr elementNative, 
      [In]ImGearPDFFixedMatrix matrix);
    /// <summary>
    /// Fills a caller-allocated rectangle in place.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_GetBBox")]
    private static extern void ElementGetBBox(/* CPDEElement* */System.IntPtr elementNative, 
      [In,Out] ImGearPDFFixedRect rect);
    /// <summary>
    /// Gets the graphic state used by the element.
    /// </summary>
    /// <param name="elementNative">Native element.</param>
    /// <param name="pGState">An existing graphic state in which to store the result.</param>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_GetGState")]
    private static extern void ElementGetGState(/* CPDEElement* */System.IntPtr elementNative, 
      [In,Out] NativeGraphicState pGState);
    /// <summary>
    /// Change the graphic state used by the element.
    /// </summary>
    /// <param name="elementNative">Native element.</param>
    /// <param name="pGState">Graphic state.</param>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_SetGState")]
    private static extern void ElementSetGState(/* CPDEElement* */System.IntPtr elementNative,
      [In] NativeGraphicState pGState);
    /// <summary>
    /// Gets the clipping path used by the element.
    /// </summary>
    /// <param name="elementNative">Native element.</param>
    /// <returns>Clip.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_GetClip")]
    private static extern /* CPDEClip* */System.IntPtr ElementGetClip(/* CPDEElement* */System.IntPtr elementNative);
    /// <summary>
    /// Sets the clipping path used by the element.
    /// </summary>
    /// <param name="elementNative">Native element.</param>
    /// <param name="pClip">Clip.</param>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_SetClip")]
    private static extern void ElementSetClip(/* CPDEElement* */System.IntPtr elementNative,
      /* CPDEClip* */System.IntPtr pClip);
    /// <summary>
    /// Gets the optional content dictionary.
    /// </summary>
    /// <param name="elementNative">Native element.</param>
    /// <returns>Element's Optional Content Dictionary or NULL if element's content is not optional.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_GetOCMD")]
    private static extern /* CPDFDict* */System.IntPtr ElementGetOCMD(/* CPDEElement* */System.IntPtr elementNative);
    /// <summary>
    /// Makes and returns a copy of element.
    /// </summary>
    /// <param name="elementNative">Native object.</param>
    /// <param name="options">Options how to copy element.</param>
    /// <returns>A copy of element.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEElement_Copy")]
    private static extern /* CPDEElement* */System.IntPtr ElementCopy(/* CPDEElement* */System.IntPtr elementNative,
      ImGearPDEElementCopyFlags options);
#endregion
#region public properties
    /// <summary>
    /// Gets a value indicating whether the page element has a graphics state.
    /// </summary>
    public bool HasGState
    {
      // Returns false both when the element has no graphics state and when the native call fails.
      get 
      {
        bool returnValue = false;
        try
        {
          // A scratch structure is passed because the native signature requires one. Its contents
          // are not returned to the caller.
          NativeGraphicState gStateNative = new NativeGraphicState();
          returnValue = ElementHasGState(nativeObject, gStateNative);
        }
        catch (Exception exception)
        {
          ExceptionThrown(exception);
        }
        return returnValue;
      }
    }
    /// <summary>
    /// Gets the page element's unique ID.
    /// </summary>
    public int UniqueId
    {
      // Returns 0 when the native call throws, so 0 cannot be told apart from a failure.
      get 
      {
        int returnValue = 0;
        try
        {
          returnValue = ElementGetUniqueId(nativeObject);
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
    /// Constructor.
    /// </summary>
    internal ImGearPDEElement()
    {
    }
#endregion
#region internal methods
    /// <summary>
    /// Factory that builds the managed subclass matching the native element's type. Every wrapper
    /// shares the same pointer, so no native copy is made. Returns null for UNKNOWN or any value
    /// not listed, so callers such as Clone and GetElement can return null.
    /// </summary>
    internal static ImGearPDEElement CPDEObject_GetType(/* CPDEElement* */System.IntPtr pElemNative)
    {
      // The type is read from the pointer itself, so the pointer must be valid. The base class's
      // same-named method is called here and not this overload.
      switch (ImGearPDEObject.CPDEObject_GetType(pElemNative))
      {
      case ImGearPDEType.CLIP:
      {
        return new ImGearPDEClip(pElemNative);
      }
      case ImGearPDEType.CONTAINER:
      {
        return new ImGearPDEContainer(pElemNative);
      }
      case ImGearPDEType.FORM:
      {
        return new ImGearPDEForm(pElemNative);
      }
      case ImGearPDEType.GROUP:
      {
        return new ImGearPDEGroup(pElemNative);
      }
      case ImGearPDEType.IMAGE:
      {
        return new ImGearPDEImage(pElemNative);
      }
      case ImGearPDEType.PATH:
      {
        return new ImGearPDEPath(pElemNative);
      }
      case ImGearPDEType.PLACE:
      {
        return new ImGearPDEPlace(pElemNative);
      }
      case ImGearPDEType.POSTSCRIPT:
      {
        return new ImGearPDEPostScript(pElemNative);
      }
      case ImGearPDEType.SOFTMASK:
      {
        return new ImGearPDESoftMask(pElemNative);
      }
      case ImGearPDEType.SHADING:
      {
        return new ImGearPDEShading(pElemNative);
      }
      case ImGearPDEType.TEXT:
      {
        return new ImGearPDEText(pElemNative);
      }
      case ImGearPDEType.TEXTITEM:
      {
        return new ImGearPDETextItem(pElemNative);
      }
      case ImGearPDEType.XGROUP:
      {
        return new ImGearPDEXGroup(pElemNative);
      }
      case ImGearPDEType.XOBJECT:
      {
        return new ImGearPDEXObject(pElemNative);
      }
      // UNKNOWN and unlisted values produce no wrapper. The native element stays alive and
      // unreleased, because no managed object now refers to it.
      default:
      {
        return null;
      }
      }
    }
    /// <summary>
    /// Whenever the user cannot call the Dispose() method and the class'
    /// destructor is called by the garbage collector the implementation of
    /// the ReleaseNative() method must provide the code to delete the
    /// native object.
    /// </summary>
    internal override void ReleaseNative()
    {
      // Deletes the native element this wrapper points to. Any other wrapper sharing the same
      // pointer is left dangling.
      ElementDelete(nativeObject);
    }
#endregion
#region public methods
    /// <summary>
    /// This method calculates whether the given point lies on the object's analytic edges.
    /// </summary>
    /// <param name="point">The coordinates of the point to check.</param>
    /// <returns>True if the given point lies on the object's analytic edges; otherwise false</returns>
    /// <exception cref="ImGearPDFExceptionNative">
    /// ImGearPDFExceptionNative.Error, 
    /// ImGearPDFExceptionNative.Fail, 
    /// ImGearPDFExceptionNative.InvalidParam, 
    /// ImGearPDFExceptionNative.OutOfMemory, 
    /// ImGearPDFExceptionNative.Fatal</exception>
    public bool IsAtPoint(ImGearPDFFixedPoint point)
    {
      // Returns false both for a miss and when the native call throws.
      bool returnValue = false;
      try
      {
        returnValue = ElementIsAtPoint(nativeObject, point);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }    
    /// <summary>
    /// This method calculates whether the polygon defined by the rectangle
    /// intersects the path its data.
    /// </summary>
    /// <param name="rect">The rectangle to be checked.</param>
    /// <returns>True if the path intersects the polygon defined by <paramref
    /// name="rect" />; otherwise false.</returns>
    /// <exception cref="ImGearPDFExceptionNative">
    /// ImGearPDFExceptionNative.Error, 
    /// ImGearPDFExceptionNative.Fail, 
    /// ImGearPDFExceptionNative.InvalidParam, 
    /// ImGearPDFExceptionNative.OutOfMemory, 
    /// ImGearPDFExceptionNative.Fatal</exception>
    public bool IsAtRect(ImGearPDFFixedRect rect)
    {
      // Returns false both for no intersection and for a failure.
      bool returnValue = false;
      try
      {
        returnValue = ElementIsAtRect(nativeObject, rect);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Gets the matrix.
    /// </summary>
    /// <returns>Matrix.</returns>
    public ImGearPDFFixedMatrix GetMatrix()
    {
      // Allocated before the call because the native side writes into it. If the call fails, the
      // default-constructed matrix is returned.
      ImGearPDFFixedMatrix matrix = new ImGearPDFFixedMatrix();
      try
      {
        ElementGetMatrix(nativeObject, matrix);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      // Returns the default-constructed matrix when the call fails, so a failure cannot be told
      // apart from real data.
      return matrix;
    }
    /// <summary>
    /// Sets the matrix.
    /// </summary>
    /// <param name="matrix">Matrix.</param>
    public void SetMatrix(ImGearPDFFixedMatrix matrix)
    {
      try
      {
        ElementSetMatrix(nativeObject, matrix);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the bounding box.
    /// </summary>
    /// <returns>Rectangle.</returns>
    public ImGearPDFFixedRect GetBBox()
    {
      // On failure the caller receives the default-constructed rectangle instead of null.
      ImGearPDFFixedRect bbox = new ImGearPDFFixedRect();
      try
      {
        ElementGetBBox(nativeObject, bbox);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return bbox;
    }
    /// <summary>
    /// Gets the graphic state used by the element.
    /// </summary>
    /// <returns>The graphic state in use by the element. If the graphic state is shared
    /// between two page elements the same graphic state will be returned.</returns>
    public ImGearPDEGraphicState GetGState()
    {
      // Remains null if the native call fails.
      ImGearPDEGraphicState graphicState = null;
      try
      {
        // A fresh structure is created on every call for the native side to fill. Each call
        // therefore returns a new managed object, even when the native state is shared.
        NativeGraphicState gStateNative = new NativeGraphicState();
        ElementGetGState(nativeObject, gStateNative);
        graphicState = new ImGearPDEGraphicState(gStateNative);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return graphicState;
    }
    /// <summary>
    /// Change the graphic state used by the element.
    /// </summary>
    /// <param name="graphicState">The graphic state.</param>
    public void SetGState(ImGearPDEGraphicState graphicState)
    {
      try
      {
        // A null graphicState throws NullReferenceException before the native call, and that
        // exception is also routed to ExceptionThrown.
        ElementSetGState(nativeObject, graphicState.NativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the clipping path used by the element.
    /// </summary>
    /// <returns>The clipping path used by the element.</returns>
    public ImGearPDEClip GetClip()
    {
      // Stays null only when an exception occurs. A zero native pointer still gets wrapped,
      // because no zero check is made.
      ImGearPDEClip clip = null;
      try
      {
        // Unlike GetOCMDictionary, this does not check for IntPtr.Zero.
        clip = new ImGearPDEClip(ElementGetClip(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return clip;
    }
    /// <summary>
    /// Sets the clipping path used by the element.
    /// </summary>
    /// <param name="clip">The clipping path.</param>
    public void SetClip(ImGearPDEClip clip)
    {
      try
      {
        // A null clip raises NullReferenceException, which is handled by ExceptionThrown.
        ElementSetClip(nativeObject, clip.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the optional content dictionary of this element.
    /// </summary>
    /// <returns>Element's optional content dictionary or null if element's content is not optional.</returns>
    public ImGearPDFDictionary GetDictionary()
    {
      // Alias that returns the same result as GetOCMDictionary.
      return GetOCMDictionary();
    }
    /// <summary>
    /// Gets the optional content dictionary of this element.
    /// </summary>
    /// <returns>Element's optional content dictionary or null if element's content is not optional.</returns>
    public ImGearPDFDictionary GetOCMDictionary()
    {
      ImGearPDFDictionary returnValue = null;
      try
      {
        System.IntPtr ocmdNative = ElementGetOCMD(nativeObject);
        // A zero pointer means the content is not optional, so null is returned instead of a
        // wrapper around nothing.
        if (ocmdNative != System.IntPtr.Zero)
        {
          returnValue = new ImGearPDFDictionary(ocmdNative);
        }
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
    /// <summary>
    /// Element copy.
    /// </summary>
    /// <param name="options">Options how to copy element.</param>
    /// <returns>Element copy.</returns>
    public ImGearPDEElement Clone(ImGearPDEElementCopyFlags options)
    {
      // Stays null if the copy fails or the copied type is not one the factory recognizes.
      ImGearPDEElement element = null;
      try
      {
        // The native copy is wrapped through the type factory, so the result's runtime type
        // matches the copied element.
        element = ImGearPDEElement.CPDEObject_GetType(ElementCopy(nativeObject, options));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return element;
    }
#endregion
  }
}
