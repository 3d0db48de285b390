using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using GalraNo.Core.Generics.UI;
using GalraNo.Core.UI;

namespace GalraNo.Core.Generics
{
    /// <summary>The property grid's folder picker for the settings that name a folder.</summary>
    public class UIFolderNameEditor : FolderNameEditor
    {
    }

    /// <summary>The property grid's file picker for the settings that name a file.</summary>
    public class UIFilenameEditor : FileNameEditor
    {
    }

    /// <summary>
    /// The property grid's picker for a setting chosen from the rows of a query (a ReportSubQueryValues):
    /// the rows are ticked in a list dialog, and the ticks stay on the value.
    /// </summary>
    public class UISQLSelectFromListEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            if ((context != null) && (context.Instance != null))
            {
                return UITypeEditorEditStyle.Modal;
            }
            return UITypeEditorEditStyle.None;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            ReportSubQueryValues items = value as ReportSubQueryValues;
            if (context == null || provider == null || items == null)
            {
                return base.EditValue(context, provider, value);
            }
            using (frmSelectReportItems form = new frmSelectReportItems(context.PropertyDescriptor == null ? string.Empty : context.PropertyDescriptor.DisplayName))
            {
                form.SetupControl(ref items);
                form.ShowDialog();
            }
            return items;
        }
    }
}
