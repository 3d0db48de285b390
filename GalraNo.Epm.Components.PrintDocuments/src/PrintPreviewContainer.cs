/*
 * Hosts the WPF `PrintPreview` control inside an `ElementHost` on a maximized MDI child form.
 * `LoadPrintDocument` builds a fresh preview, removes any previously added host, renders the first
 * preview and sizes the host. Resizing keeps the host's width in step with the form, and closing
 * the form tells the preview to clean up its XPS documents.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Forms.Integration;
using Form = System.Windows.Forms.Form;

namespace GalraNo.Epm.Components.PrintDocuments
{
  public class PrintPreviewContainer : Form
  {
    /// <summary>
    /// The pixels left free below the host for a footer.
    /// </summary>
    private const int _statusFooterHeight = 40;
    private PrintPreview _PrintPreview;
    /// <summary>
    /// The same host instance is reused on every load; only its child is replaced.
    /// </summary>
    readonly ElementHost _ElementHost = new ElementHost();
    private IContainer components;

    public PrintPreviewContainer()
    {
      InitializeComponent();
    }

    /// <summary>
    /// May be called again on the same form, for example after signing, to rebuild the preview.
    /// </summary>
    public void LoadPrintDocument(Form ParentForm, Documents.DocumentBase _Document)
    {
      _PrintPreview = new PrintPreview(_Document, this);

      MdiParent = ParentForm;
      Text = _Document.DocumentName;
      Tag = _Document.DocumentTag;
      WindowState = FormWindowState.Maximized;
      BackColor = Color.Gray;
      Visible = true;
   
      // Removes any host left by an earlier load, so repeated loads do not stack hosts.
      IEnumerable<Control> controlsToRemove = Controls.Cast<Control>().Where(control => control.GetType() == typeof(ElementHost));
      foreach (var control in controlsToRemove)
      {
        Controls.Remove(control);
      }
      
      // Assigning through the setter renders the page `CurrentPage - 1` of the returned document.
      _PrintPreview.ActiveXpsDocument = _Document.GetPreviewDocument(0);
      _PrintPreview.ActivePrintQueue = _Document.ActivePrintQueue;
      _PrintPreview.DocumentName = _Document.DocumentName;

      _ElementHost.Name = _Document.DocumentName;
      _ElementHost.Child = _PrintPreview;
      // Leaves room for a vertical scrollbar on the right.
      _ElementHost.Width = Width - (int)SystemParameters.VerticalScrollBarWidth;
      _ElementHost.Left = 0;
      _ElementHost.Height = Height - _statusFooterHeight;
      Controls.Add(_ElementHost);
    }

    protected override void OnMove(EventArgs e)
    {
      base.OnMove(e);
      Refresh();
    }

    protected override void OnResize(EventArgs e)
    {
      base.OnResize(e);
      _ElementHost.Width = Width - (int)SystemParameters.VerticalScrollBarWidth;
    }

    /// <summary>
    /// Cleanup runs before the base close logic.
    /// </summary>
    protected override void OnClosing(CancelEventArgs e)
    {
      _PrintPreview.CleanUpXpsDocuments();
      base.OnClosing(e);
    }

    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
      this.SuspendLayout();
      // 
      // PrintDocumentView
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(981, 1032);
      this.Name = "PrintDocumentView";
      this.Text = "Form1";
      this.ResumeLayout(false);
    }
  }
}
