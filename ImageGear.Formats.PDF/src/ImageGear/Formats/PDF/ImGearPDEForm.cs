using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// The ImGearPDEForm class implements the programming of
  /// form elements. It is derived from the ImGearPDEElement
  /// and is the base class for no other classes.
  /// </summary>
  public sealed class ImGearPDEForm : ImGearPDEElement
  {
#region private static methods
    /// <summary>
    /// Reports whether a transparency group is attached to the form.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEForm_HasXGroup")]
    private static extern bool FormHasXGroup(/* CPDEForm* */ System.IntPtr formNative);
    /// <summary>
    /// Creates a form element.
    /// </summary>
    /// <param name="pFormStream">The form's stream.</param>
    /// <param name="pFormDictionary">Form's dictionary.</param>
    /// <param name="pFormMatrix">The form's matrix.</param>
    /// <returns>A form element.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEForm_Create")]
    private static extern /* CPDEForm* */System.IntPtr FormCreate(/* CBasicStream** */ System.IntPtr pFormStream, 
      /* CBasicDict** */ System.IntPtr pFormDictionary, 
      [In] ImGearPDFFixedMatrix pFormMatrix);
    /// <summary>
    /// Returns the form's content pointer, which is then wrapped by the caller.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEForm_GetContent")]
    private static extern /* CPDEContent* */System.IntPtr FormGetContent(/* CPDEForm* */ System.IntPtr formNative);
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEForm_SetContent")]
    private static extern void FormSetContent(/* CPDEForm* */ System.IntPtr formNative,
      /* CPDEContent* */ System.IntPtr pContent);
    /// <summary>
    /// Acquires the transparency group for wrapping.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEForm_AcquireXGroup")]
    private static extern /* CPDEXGroup* */System.IntPtr FormAcquireXGroup(/* CPDEForm* */ System.IntPtr formNative);
    /// <summary>
    /// Attaches the given group to the form.
    /// </summary>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEForm_SetXGroup")]
    private static extern void FormSetXGroup(/* CPDEForm* */System.IntPtr formNative,
      /* CPDEXGroup* */ System.IntPtr pGroup);
    /// <summary>
    /// Creates and returns a copy of Form.
    /// </summary>
    /// <param name="formNative">Native form.</param>
    /// <returns>Copy of Form.</returns>
    [DllImport("IGPDF17nu.dll", EntryPoint = "CPDEForm_CreateClone")]
    private static extern /* CPDEForm* */System.IntPtr FormCreateClone(/* CPDEForm* */ System.IntPtr formNative);
#endregion
#region public properties
    /// <summary>
    /// Gets a value indicating whether the form has a transarency
    /// group associated with it.
    /// </summary>
    public bool HasXGroup
    {
      // Returns false both for no group and on failure.
      get 
      {
        bool hasXGroup = false;
        try
        {
          hasXGroup = FormHasXGroup(nativeObject);
        }
        catch (Exception exception)
        {
          ExceptionThrown(exception);
        }
        return hasXGroup;
      }
    }
#endregion
#region internal contructors
    /// <summary>
    /// Adopts the pointer without copying it.
    /// </summary>
    internal ImGearPDEForm(/* CPDEForm* */ System.IntPtr pFormNative)
    {
      nativeObject = pFormNative;
    }
#endregion
#region public constructors
    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="formStream">Stream.</param>
    /// <param name="formDictionary">Dictionary.</param>
    /// <param name="matrix">This matrix is concatenated with the forms existing
    /// matrix in the dictionary. It maps the form contents to user space.</param>
    public ImGearPDEForm(ImGearPDFBasObj formStream, 
      ImGearPDFBasObj formDictionary, ImGearPDFFixedMatrix matrix)
    {
      try
      {
        // The matrix is only read. Null arguments throw before the native call.
        nativeObject = FormCreate(formStream.nativeObject, formDictionary.nativeObject, matrix);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
#endregion
#region public methods
    /// <summary>
    /// Gets the content of the form's stream.
    /// </summary>
    /// <returns>Content.</returns>
    public ImGearPDEContent GetContent()
    {
      ImGearPDEContent content = null;
      try
      {
        // Wraps the returned pointer without checking for zero.
        content = new ImGearPDEContent(FormGetContent(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return content;
    }
    /// <summary>
    /// Sets the content of the form's stream.
    /// </summary>
    /// <param name="content">Content.</param>
    public void SetContent(ImGearPDEContent content)
    {
      try
      {
        FormSetContent(nativeObject, content.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Gets the group.
    /// </summary>
    /// <returns>Group.</returns>
    public ImGearPDEXGroup GetXGroup()
    {
      ImGearPDEXGroup xGroup = null;
      try
      {
        // Wraps the acquired group even when the form has no group; check HasXGroup first.
        xGroup = new ImGearPDEXGroup(FormAcquireXGroup(nativeObject));
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
      return xGroup;
    }
    /// <summary>
    /// Sets the form transparency group dictionary.
    /// </summary>
    /// <param name="transparencyDictionary">Transparency dictionary.</param>
    public void SetContent(ImGearPDEXGroup transparencyDictionary)
    {
      try
      {
        // This SetContent overload sets the transparency group, not the content. Overload
        // resolution picks it by argument type.
        FormSetXGroup(nativeObject, transparencyDictionary.nativeObject);
      }
      catch (Exception exception)
      {
        ExceptionThrown(exception);
      }
    }
    /// <summary>
    /// Makes and returns a copy of ImGearPDEForm.
    /// </summary>
    /// <returns>Copy of ImGearPDEForm.</returns>
    public ImGearPDEForm Clone()
    {
      ImGearPDEForm returnValue = null;
      try
      {
        // The native clone is wrapped as a new, separately owned form.
        returnValue = new ImGearPDEForm(FormCreateClone(nativeObject));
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
