using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDEShading class implements the programming of
  /// shading elements. It is derived from the ImGearPDEElement
  /// and is the base class for no other classes. A shaded image
  /// is described by a shading dictionary, which is the value
  /// associated with the shading element.
  /// </summary>
  public sealed class ImGearPDEShading : ImGearPDEElement
  {
#region private static methods
    /// <summary>
    /// Creates a shading element from a RDF object.
    /// </summary>
    /// <param name="pBasicObject">RDF object.</param>
    /// <param name="pMatrix">Matrix mapping the shading pattern's coordinate system
    /// into the context's default coordinate system.</param>
    /// <returns>A shading element.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEShading_Create")]
    private static extern /* CPDEShading* */System.IntPtr ShadingCreate(/* CBasicObj* */ System.IntPtr pBasicObject,
      [In] ImGearPDFFixedMatrix pMatrix);
    /// <summary>
    /// Gets the dictionary that describes this shading element.
    /// </summary>
    /// <param name="pShadingNative">Native.</param>
    /// <returns>The dictionary that describes this shading element.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEShading_GetDict")]
    private static extern /* CBasicDict* */System.IntPtr ShadingGetDict(/* CPDEShading* */ System.IntPtr pShadingNative);
#endregion
#region internal constructors
    /// <summary>
    /// Adopts the pointer without copying it.
    /// </summary>
    internal ImGearPDEShading(/* CPDEShading* */ System.IntPtr pShadingNative)
    {
      nativeObject = pShadingNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="dictionary">Dictionary or stream that describes the shading
    /// pattern element.</param>
    /// <param name="matrix">Matrix mapping the shading pattern's coordinate
    /// system into the context's default coordinate system.</param>
    public ImGearPDEShading(ImGearPDFBasObj dictionary, ImGearPDFFixedMatrix matrix)
    {
      try
      {
        // Accepts a dictionary or stream object. The matrix is only read.
        nativeObject = ShadingCreate(dictionary.nativeObject, matrix);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
#region public methods
    /// <summary>
    /// Gets the dictionary that describes this shading element.
    /// </summary>
    /// <returns>Dictionary.</returns>
    public ImGearPDFBasDict GetDictionary()
    {
      ImGearPDFBasDict returnValue = null;
      try
      {
        // Wraps the returned pointer without checking for zero, unlike GetOCMDictionary in the
        // base class.
        returnValue = new ImGearPDFBasDict(ShadingGetDict(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
#endregion
  }
}
