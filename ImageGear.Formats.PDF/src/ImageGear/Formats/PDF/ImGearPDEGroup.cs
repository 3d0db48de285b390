using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDEGroup class implements the programming of
  /// group elements. It is derived from the ImGearPDEElement
  /// and is the base class for no other classes.
  /// </summary>
  public sealed class ImGearPDEGroup : ImGearPDEElement
  {
#region private static methods
    /// <summary>
    /// Creates an empty group.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEGroup_Create")]
    private static extern /* CPDEGroup* */System.IntPtr GroupCreate();
    /// <summary>
    /// Returns the group's content pointer.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEGroup_GetContent")]
    private static extern /* CPDEContent* */System.IntPtr GroupGetContent(/* CPDEGroup* */ System.IntPtr groupNative);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEGroup_SetContent")]
    private static extern void GroupSetContent(/* CPDEGroup* */System.IntPtr groupNative,
      /* CPDEContent* */ System.IntPtr pContent);
#endregion
#region internal constructors
    /// <summary>
    /// Adopts the pointer without copying it.
    /// </summary>
    internal ImGearPDEGroup(/* CPDEGroup* */ System.IntPtr pGroupNative)
    {
      nativeObject = pGroupNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    public ImGearPDEGroup()
    {
      try
      {
        // If creation throws, nativeObject is left at its default value.
        nativeObject = GroupCreate();
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
#region public methods
    /// <summary>
    /// Gets the content of the group object.
    /// </summary>
    /// <returns>Group content.</returns>
    public ImGearPDEContent GetContent()
    {
      ImGearPDEContent content = null;
      try
      {
        // Wraps the returned pointer without checking for zero.
        content = new ImGearPDEContent(GroupGetContent(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return content;
    }
    /// <summary>
    /// Sets the content of the group object.
    /// </summary>
    /// <param name="content">Group content.</param>
    public void SetContent(ImGearPDEContent content)
    {
      try
      {
        // A null content throws before the native call.
        GroupSetContent(nativeObject, content.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
  }
}
