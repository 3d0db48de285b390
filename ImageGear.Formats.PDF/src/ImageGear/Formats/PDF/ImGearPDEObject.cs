using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
#if PDE_TYPE_REPEAT // repeats ImGearPDF.cs's ImGearPDEType, which is built
  /// <summary>
  /// Values map by position to the integers the native CPDEObject_GetType returns. Inserting or
  /// reordering members changes every mapping after that point. UNKNOWN must stay first so that 0
  /// means unknown.
  /// </summary>
  public enum ImGearPDEType
  {
    UNKNOWN,
    CLIP,
    CONTAINER,
    FORM,
    GROUP,
    IMAGE,
    PATH,
    PLACE,
    POSTSCRIPT,
    SOFTMASK,
    SHADING,
    TEXT,
    TEXTITEM,
    XGROUP,
    XOBJECT
  };
#endif

  /// <summary>
  /// The ImGearPDEObject class is the base class for the ImGearPDEElement
  /// and ImGearPDEResource classes.
  /// </summary>
  public abstract class ImGearPDEObject : ImGearPDFObject
  {
#region private static methods
    /// <summary>
    /// Get the object's type.
    /// </summary>
    /// <param name="peNative">Native object.</param>
    /// <returns>Object's type.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEObject_GetType")]
    internal static extern ImGearPDEType CPDEObject_GetType(/* CPDEObject* */System.IntPtr peNative);
#endregion
#region internal methods
    /// <summary>
    /// This abstract method must be overridden and it must release
    /// the native object.
    /// </summary>
    internal abstract override void ReleaseNative();
#endregion
#region public properties
    /// <summary>
    /// Gets the type of the page element.
    /// </summary>
    public ImGearPDEType Type
    {
      // Falls back to UNKNOWN when the native call throws, after ExceptionThrown has been given
      // the exception.
      get
      {
        ImGearPDEType returnValue = ImGearPDEType.UNKNOWN;
        try
        {
          // Reads the type from the native object each time; the value is not cached on the
          // managed side.
          returnValue = ImGearPDEObject.CPDEObject_GetType(nativeObject);
        }
        catch (Exception exception)
        {
          // Failures are routed through the shared ExceptionThrown handler. Whether the exception
          // is rethrown depends on that handler.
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
    internal ImGearPDEObject()
    {
    }
#endregion
  }
}
