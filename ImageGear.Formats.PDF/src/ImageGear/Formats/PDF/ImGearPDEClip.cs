using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDEClip class implements the programming of
  /// path construction. It is derived from the ImGearPDEElement
  /// and is the base class for no other classes. The ImGearPDEClip
  /// class defines the path used to clip pages.
  /// </summary>
  public sealed class ImGearPDEClip : ImGearPDEElement
  {
#region delegates
    /// <summary>
    /// The ImGearPDEClipEnumerate method is a delegate for the method
    /// used to enumerate the elements of a clipping path.
    /// </summary>
    /// <param name="clip">Clipping path.</param>
    /// <param name="userData">User's data that was given when method enumerate
    /// was called.</param>
    /// <returns>True to continue enumeration otherwise false to abort enumeration.</returns>
    public delegate bool ImGearPDEClipEnumerate(ImGearPDEClip clip, object userData);
    /// <summary>
    /// Native callback signature. A ushort return stands in for the native boolean result.
    /// </summary>
    private delegate ushort ElementEnumerateCallback(System.IntPtr pClip, System.IntPtr pClientData);
#endregion
#region fields
    /// <summary>
    /// Static fields hold the callback and user data for the current enumeration. Two enumerations
    /// running at the same time would overwrite each other's callback and data.
    /// </summary>
    private static ImGearPDEClip.ImGearPDEClipEnumerate enumerateCallback;
    private static object enumerateUserData;
#endregion
#region private static methods
    /// <summary>
    /// Returns the number of elements directly in this clip.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEClip_GetElementCount")]
    private static extern int ClipGetElementCount(/* CPDEClip* */System.IntPtr clipElementCountNative);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEClip_Create")]
    private static extern /* CPDEClip* */System.IntPtr ClipCreate();
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEClip_FlattenedEnumElems")]
    private static extern void ClipFlattenedEnumElems(/* CPDEClip* */ System.IntPtr clipNative,
      [MarshalAs(UnmanagedType.FunctionPtr)] ImGearPDEClip.ElementEnumerateCallback clipEnumerationCallback,
      /* void* */System.IntPtr pClientData);
    /// <summary>
    /// Inserts before the given index. The native side receives only the element pointer.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEClip_AddElem")]
    private static extern void ClipAddElem(/* CPDEClip* */System.IntPtr clipNative, int index,
      /* CPDEElement* */System.IntPtr pElem);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEClip_GetElement")]
    private static extern System.IntPtr ClipGetElement(/* CPDEClip* */System.IntPtr clipNative, int index);
    /// <summary>
    /// Removes count elements starting at nIdx.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEClip_RemoveElements")]
    private static extern void ClipRemoveElements(/* CPDEClip* */System.IntPtr clipNative, int nIdx, int nCount);
    /// <summary>
    /// Makes a copy of this clip.
    /// </summary>
    /// <returns>A copy of this clip.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEClip_Copy")]
    private static extern /* CPDEClip* */System.IntPtr ClipCopy(/* CPDEClip* */System.IntPtr clipNative);
#endregion
#region private static methods
    /// <summary>
    /// Called from native code once for each element. The managed callback sees only the static
    /// user data; pClientData is ignored.
    /// </summary>
    private static ushort OnEnumerateElement(/* CPDEClip* */ System.IntPtr pClipNative, 
      /* void* */ System.IntPtr pClientData)
    {
      bool returnValue = false;
      // Temporary wrapper around a pointer that the native enumeration owns.
      ImGearPDEClip clip = new ImGearPDEClip(pClipNative);
      returnValue = ImGearPDEClip.enumerateCallback(clip, ImGearPDEClip.enumerateUserData);
      // The native enumeration keeps ownership, so the wrapper releases nothing.
      clip.nativeObject = System.IntPtr.Zero;
      // Disposed as soon as the user callback returns, so the callback must not keep the clip
      // after it returns.
      clip.Dispose();      
      // The managed bool is converted to the native ushort result that controls whether
      // enumeration continues.
      return ImGearPDF.BoolToUShort(returnValue);
    }
#endregion
#region public properties
    /// <summary>
    /// Gets the number of elements in the clipping path.
    /// </summary>
    public int ElementCount
    {
      // Returns 0 both for an empty clip and on failure.
      get 
      {
        int returnValue = 0;
        try
        {
          returnValue = ClipGetElementCount(nativeObject);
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
    /// Adopts an existing native pointer without copying it; from then on this wrapper's release
    /// deletes it.
    /// </summary>
    internal ImGearPDEClip(/* CPDEClip* */ System.IntPtr clipNative)
    {
      nativeObject = clipNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    public ImGearPDEClip()
    {
      // If creation throws, nativeObject is left at its default value.
      try
      {
        nativeObject = ClipCreate();
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
#region public static methods
    /// <summary>
    /// Enumerates the elements of a clipping path.
    /// </summary>
    /// <param name="clipEnumerationCallback">An application defined callback
    /// function that will be called with each element in the clip. The function
    /// may also elect to abort the enumeration by returning false from
    /// this method.</param>
    /// <param name="userData">Client supplied data.</param>
    public static void Enumerate(ImGearPDEClip.ImGearPDEClipEnumerate clipEnumerationCallback, 
      object userData)
    {
      // Exceptions are swallowed without calling ExceptionThrown, and the user callback's
      // exceptions are swallowed too.
      try
      {
        // Must be stored before the native call, because OnEnumerateElement reads these fields
        // during it.
        ImGearPDEClip.enumerateCallback = clipEnumerationCallback;
        ImGearPDEClip.enumerateUserData = userData;
        ClipFlattenedEnumElems(
          /* CPDEClip* */System.IntPtr.Zero,
          ImGearPDEClip.nativeEnumerateCallback,
          /* void* */System.IntPtr.Zero
          );
        // Cleared only on the success path; if the call throws, the static fields still hold the
        // last callback and data.
        ImGearPDEClip.enumerateCallback = null;
        ImGearPDEClip.enumerateUserData = null;
      }
      catch (Exception)
      {
      }
    }
#endregion
#region public methods
    /// <summary>
    /// Inserts an element in the clipping path before the element at index.
    /// </summary>
    /// <param name="precedingIndex">The element will be inserted before
    /// the element at this index.</param>
    /// <param name="element">The element to be inserted.</param>
    public void AddElement(int precedingIndex, ImGearPDEElement element)
    {
      try
      {
        // A null element raises NullReferenceException, which is handled by ExceptionThrown.
        ClipAddElem(nativeObject, precedingIndex, element.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the element at the specified index.
    /// </summary>
    /// <param name="index">The index of the element to return.</param>
    /// <returns>The element at index.</returns>
    public ImGearPDEElement GetElement(int index)
    {
      ImGearPDEElement element = null;
      try
      {
        // Goes through the factory, so the result is typed by its native type and can be null for
        // an unrecognized type.
        element = ImGearPDEElement.CPDEObject_GetType(ClipGetElement(nativeObject, index));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return element;
    }
    /// <summary>
    /// Removes the specified number of elements from the clip starting at
    /// the specified index.
    /// </summary>
    /// <param name="index">The index of the element to start removing at.</param>
    /// <param name="count">The number of elements to remove.</param>
    public void RemoveElements(int index, int count)
    {
      try
      {
        // Index and count are passed through unchecked; range rules are left to the native side.
        ClipRemoveElements(nativeObject, index, count);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Makes and returns a copy of ImGearPDEClip.
    /// </summary>
    /// <returns>A copy of ImGearPDEClip.</returns>
    public ImGearPDEClip Clone()
    {
      ImGearPDEClip returnValue = null;
      try
      {
        // Wraps the native copy as a new clip owned by this wrapper.
        returnValue = new ImGearPDEClip(ClipCopy(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return returnValue;
    }
#endregion
#region static fields
    /// <summary>
    /// Kept in a static field so the delegate passed to native code is not garbage-collected during
    /// enumeration. It must be declared with an initializer so it exists before Enumerate runs.
    /// </summary>
    private static ImGearPDEClip.ElementEnumerateCallback nativeEnumerateCallback = new ImGearPDEClip.ElementEnumerateCallback(OnEnumerateElement);
#endregion
  }
}
