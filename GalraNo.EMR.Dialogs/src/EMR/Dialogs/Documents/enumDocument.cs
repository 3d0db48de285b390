/*
 * Enums naming the kinds of document dialog and where a document is saved.
 */
namespace GalraNo.EMR.Dialogs.Documents
	{
	public enum DIALOG_TYPE { DT_FORMAT_OPEN, DT_GENERATE_OPEN, DT_FORMAT_SAVE, DT_SELECT_DOCUMENT,DT_TEMPLATE_SELECT };
	public enum SAVE_TYPE { ST_Database, ST_Disk };
}
