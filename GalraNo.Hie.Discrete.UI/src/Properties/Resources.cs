// The dialog's message strings (the part holds no .resx): the texts are those that the names give.
namespace GalraNo.Hie.Discrete.UI.Properties
{
    internal static class Resources
    {
        internal static string Caption_Drug_Interaction { get { return "Drug Interaction"; } }

        internal static string Caption_Error { get { return "Error"; } }

        internal static string Error_No_Items_selected_to_process { get { return "No items selected to process."; } }

        internal static string Error_No_document_selected_for_quick_view_mode { get { return "No document selected for quick view mode."; } }

        internal static string Error_Selected_changes_saved_successfully { get { return "Selected changes saved successfully."; } }

        internal static string Error_Selected_changes_saved_with_errors { get { return "Selected changes saved with errors."; } }
    }
}
