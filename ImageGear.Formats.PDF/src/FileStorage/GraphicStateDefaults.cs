/*
 * Fetches the native library's default graphic state into a caller-allocated buffer and wraps it
 * as an ImGearPDEGraphicState; any exception along the way is discarded and the method returns
 * null.
 */
using System;
using System.Runtime.InteropServices;

using ImageGear.Formats.PDF;
using FileStorage;

namespace FileStorage
{
  internal class GraphicStateDefaults : ImGearPDFObject
  {
    /// <summary>
    /// The native side fills the passed NativeGraphicState in place ([In,Out]), so the caller must
    /// allocate it first.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEGeneral_GetDefaultGState")]
    private static extern void GetDefaultGState([In,Out] NativeGraphicState pGState);
#region internal methods
    internal override void ReleaseNative()
    {
    }
#endregion
#region public methods
    /// <summary>
    /// Call this method to get the default device-independent graphic state object.
    /// </summary>
    /// <returns>Graphic state object.</returns>
    /// <exception cref="ImGearPDFExceptionNative">
    /// ImGearPDFExceptionNative.Error, 
    /// ImGearPDFExceptionNative.Fail, 
    /// ImGearPDFExceptionNative.InvalidParam, 
    /// ImGearPDFExceptionNative.OutOfMemory, 
    /// ImGearPDFExceptionNative.Fatal</exception>
    public static ImGearPDEGraphicState GetDefaultGraphicState()
    {
      // Stays null if any step below throws, because the catch block discards the exception.
      ImGearPDEGraphicState graphicState = null;
      try
      {
        NativeGraphicState gStateNative = new NativeGraphicState();
        GetDefaultGState(gStateNative);
        // The wrapper is built only after the native call has filled gStateNative.
        graphicState = new ImGearPDEGraphicState(gStateNative);
      }
      catch (System.Exception)
      {
      }
      return graphicState;
    }
#endregion
  }
}
