// Declarations of the type library that the part's files use and lacked: the coclass interface
// HighEditPro and the event interface _DHighEditEvents_Event (events of the source interface _DHighEditEvents).
namespace H5ocxLib
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("EB61B860-1873-11D0-99B4-00550076453D")]
    [CoClass(typeof(HighEditProClass))]
    public interface HighEditPro : _DHighEdit, _DHighEditEvents_Event
    {
    }

    [ComEventInterface(typeof(_DHighEditEvents), typeof(_DHighEditEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DHighEditEvents_Event
    {
        event _DHighEditEvents_AlignEventHandler Align;
        event _DHighEditEvents_SpacingEventHandler Spacing;
        event _DHighEditEvents_StyleEventHandler Style;
        event _DHighEditEvents_ErrorBlockMarkEventHandler ErrorBlockMark;
        event _DHighEditEvents_ErrorFontEventHandler ErrorFont;
        event _DHighEditEvents_ErrorHEFileEventHandler ErrorHEFile;
        event _DHighEditEvents_ErrorLoadEventHandler ErrorLoad;
        event _DHighEditEvents_ErrorMemoryEventHandler ErrorMemory;
        event _DHighEditEvents_ErrorPrinterEventHandler ErrorPrinter;
        event _DHighEditEvents_ErrorRTFFileEventHandler ErrorRTFFile;
        event _DHighEditEvents_ErrorSaveEventHandler ErrorSave;
        event _DHighEditEvents_ErrorStartEventHandler ErrorStart;
        event _DHighEditEvents_ErrorTmpCloseEventHandler ErrorTmpClose;
        event _DHighEditEvents_ErrorTmpOpenEventHandler ErrorTmpOpen;
        event _DHighEditEvents_ErrorSearchEventHandler ErrorSearch;
        event _DHighEditEvents_ErrorNotFoundEventHandler ErrorNotFound;
        event _DHighEditEvents_ErrorTmpSpaceEventHandler ErrorTmpSpace;
        event _DHighEditEvents_ErrorWriteAccessEventHandler ErrorWriteAccess;
        event _DHighEditEvents_LowMemoryEventHandler LowMemory;
        event _DHighEditEvents_WrongFileVersionEventHandler WrongFileVersion;
        event _DHighEditEvents_InitNewEventHandler InitNew;
        event _DHighEditEvents_PictureSelectEventHandler PictureSelect;
        event _DHighEditEvents_FieldInsertEventHandler FieldInsert;
        event _DHighEditEvents_FontEventHandler Font;
        event _DHighEditEvents_FontSizeEventHandler FontSize;
        event _DHighEditEvents_FileExistsEventHandler FileExists;
        event _DHighEditEvents_FieldSelectEventHandler FieldSelect;
        event _DHighEditEvents_FieldEndEventHandler FieldEnd;
        event _DHighEditEvents_HScrollEventHandler HScroll;
        event _DHighEditEvents_VScrollEventHandler VScroll;
        event _DHighEditEvents_QueryCloseChildEventHandler QueryCloseChild;
        event _DHighEditEvents_DisplayFlagsEventHandler DisplayFlags;
        event _DHighEditEvents_FieldModifyEventHandler FieldModify;
        event _DHighEditEvents_CharEventHandler Char;
        event _DHighEditEvents_HEMKeyDownEventHandler HEMKeyDown;
        event _DHighEditEvents_HEMSysKeyDownEventHandler HEMSysKeyDown;
        event _DHighEditEvents_HEMSysKeyUpEventHandler HEMSysKeyUp;
        event _DHighEditEvents_DblClickEventHandler DblClick;
        event _DHighEditEvents_ClickEventHandler Click;
        event _DHighEditEvents_ButtonDownEventHandler ButtonDown;
        event _DHighEditEvents_HEMMouseMoveEventHandler HEMMouseMove;
        event _DHighEditEvents_ButtonUpEventHandler ButtonUp;
        event _DHighEditEvents_HEMKeyUpEventHandler HEMKeyUp;
        event _DHighEditEvents_PrintFootEventHandler PrintFoot;
        event _DHighEditEvents_PrintHeadEventHandler PrintHead;
        event _DHighEditEvents_HyperLinkClickedEventHandler HyperLinkClicked;
        event _DHighEditEvents_MenuBarCommandEventHandler MenuBarCommand;
        event _DHighEditEvents_InitPageEventHandler InitPage;
        event _DHighEditEvents_ModifyEventHandler Modify;
    }

    public partial class HighEditProClass
    {
        public virtual extern event _DHighEditEvents_AlignEventHandler Align;
        public virtual extern event _DHighEditEvents_SpacingEventHandler Spacing;
        public virtual extern event _DHighEditEvents_StyleEventHandler Style;
        public virtual extern event _DHighEditEvents_ErrorBlockMarkEventHandler ErrorBlockMark;
        public virtual extern event _DHighEditEvents_ErrorFontEventHandler ErrorFont;
        public virtual extern event _DHighEditEvents_ErrorHEFileEventHandler ErrorHEFile;
        public virtual extern event _DHighEditEvents_ErrorLoadEventHandler ErrorLoad;
        public virtual extern event _DHighEditEvents_ErrorMemoryEventHandler ErrorMemory;
        public virtual extern event _DHighEditEvents_ErrorPrinterEventHandler ErrorPrinter;
        public virtual extern event _DHighEditEvents_ErrorRTFFileEventHandler ErrorRTFFile;
        public virtual extern event _DHighEditEvents_ErrorSaveEventHandler ErrorSave;
        public virtual extern event _DHighEditEvents_ErrorStartEventHandler ErrorStart;
        public virtual extern event _DHighEditEvents_ErrorTmpCloseEventHandler ErrorTmpClose;
        public virtual extern event _DHighEditEvents_ErrorTmpOpenEventHandler ErrorTmpOpen;
        public virtual extern event _DHighEditEvents_ErrorSearchEventHandler ErrorSearch;
        public virtual extern event _DHighEditEvents_ErrorNotFoundEventHandler ErrorNotFound;
        public virtual extern event _DHighEditEvents_ErrorTmpSpaceEventHandler ErrorTmpSpace;
        public virtual extern event _DHighEditEvents_ErrorWriteAccessEventHandler ErrorWriteAccess;
        public virtual extern event _DHighEditEvents_LowMemoryEventHandler LowMemory;
        public virtual extern event _DHighEditEvents_WrongFileVersionEventHandler WrongFileVersion;
        public virtual extern event _DHighEditEvents_InitNewEventHandler InitNew;
        public virtual extern event _DHighEditEvents_PictureSelectEventHandler PictureSelect;
        public virtual extern event _DHighEditEvents_FieldInsertEventHandler FieldInsert;
        public virtual extern event _DHighEditEvents_FontEventHandler Font;
        public virtual extern event _DHighEditEvents_FontSizeEventHandler FontSize;
        public virtual extern event _DHighEditEvents_FileExistsEventHandler FileExists;
        public virtual extern event _DHighEditEvents_FieldSelectEventHandler FieldSelect;
        public virtual extern event _DHighEditEvents_FieldEndEventHandler FieldEnd;
        public virtual extern event _DHighEditEvents_HScrollEventHandler HScroll;
        public virtual extern event _DHighEditEvents_VScrollEventHandler VScroll;
        public virtual extern event _DHighEditEvents_QueryCloseChildEventHandler QueryCloseChild;
        public virtual extern event _DHighEditEvents_DisplayFlagsEventHandler DisplayFlags;
        public virtual extern event _DHighEditEvents_FieldModifyEventHandler FieldModify;
        public virtual extern event _DHighEditEvents_CharEventHandler Char;
        public virtual extern event _DHighEditEvents_HEMKeyDownEventHandler HEMKeyDown;
        public virtual extern event _DHighEditEvents_HEMSysKeyDownEventHandler HEMSysKeyDown;
        public virtual extern event _DHighEditEvents_HEMSysKeyUpEventHandler HEMSysKeyUp;
        public virtual extern event _DHighEditEvents_DblClickEventHandler DblClick;
        public virtual extern event _DHighEditEvents_ClickEventHandler Click;
        public virtual extern event _DHighEditEvents_ButtonDownEventHandler ButtonDown;
        public virtual extern event _DHighEditEvents_HEMMouseMoveEventHandler HEMMouseMove;
        public virtual extern event _DHighEditEvents_ButtonUpEventHandler ButtonUp;
        public virtual extern event _DHighEditEvents_HEMKeyUpEventHandler HEMKeyUp;
        public virtual extern event _DHighEditEvents_PrintFootEventHandler PrintFoot;
        public virtual extern event _DHighEditEvents_PrintHeadEventHandler PrintHead;
        public virtual extern event _DHighEditEvents_HyperLinkClickedEventHandler HyperLinkClicked;
        public virtual extern event _DHighEditEvents_MenuBarCommandEventHandler MenuBarCommand;
        public virtual extern event _DHighEditEvents_InitPageEventHandler InitPage;
        public virtual extern event _DHighEditEvents_ModifyEventHandler Modify;
    }

    internal sealed partial class _DHighEditEvents_EventProvider
    {
        event _DHighEditEvents_AlignEventHandler _DHighEditEvents_Event.Align { add { add_Align(value); } remove { remove_Align(value); } }
        event _DHighEditEvents_SpacingEventHandler _DHighEditEvents_Event.Spacing { add { add_Spacing(value); } remove { remove_Spacing(value); } }
        event _DHighEditEvents_StyleEventHandler _DHighEditEvents_Event.Style { add { add_Style(value); } remove { remove_Style(value); } }
        event _DHighEditEvents_ErrorBlockMarkEventHandler _DHighEditEvents_Event.ErrorBlockMark { add { add_ErrorBlockMark(value); } remove { remove_ErrorBlockMark(value); } }
        event _DHighEditEvents_ErrorFontEventHandler _DHighEditEvents_Event.ErrorFont { add { add_ErrorFont(value); } remove { remove_ErrorFont(value); } }
        event _DHighEditEvents_ErrorHEFileEventHandler _DHighEditEvents_Event.ErrorHEFile { add { add_ErrorHEFile(value); } remove { remove_ErrorHEFile(value); } }
        event _DHighEditEvents_ErrorLoadEventHandler _DHighEditEvents_Event.ErrorLoad { add { add_ErrorLoad(value); } remove { remove_ErrorLoad(value); } }
        event _DHighEditEvents_ErrorMemoryEventHandler _DHighEditEvents_Event.ErrorMemory { add { add_ErrorMemory(value); } remove { remove_ErrorMemory(value); } }
        event _DHighEditEvents_ErrorPrinterEventHandler _DHighEditEvents_Event.ErrorPrinter { add { add_ErrorPrinter(value); } remove { remove_ErrorPrinter(value); } }
        event _DHighEditEvents_ErrorRTFFileEventHandler _DHighEditEvents_Event.ErrorRTFFile { add { add_ErrorRTFFile(value); } remove { remove_ErrorRTFFile(value); } }
        event _DHighEditEvents_ErrorSaveEventHandler _DHighEditEvents_Event.ErrorSave { add { add_ErrorSave(value); } remove { remove_ErrorSave(value); } }
        event _DHighEditEvents_ErrorStartEventHandler _DHighEditEvents_Event.ErrorStart { add { add_ErrorStart(value); } remove { remove_ErrorStart(value); } }
        event _DHighEditEvents_ErrorTmpCloseEventHandler _DHighEditEvents_Event.ErrorTmpClose { add { add_ErrorTmpClose(value); } remove { remove_ErrorTmpClose(value); } }
        event _DHighEditEvents_ErrorTmpOpenEventHandler _DHighEditEvents_Event.ErrorTmpOpen { add { add_ErrorTmpOpen(value); } remove { remove_ErrorTmpOpen(value); } }
        event _DHighEditEvents_ErrorSearchEventHandler _DHighEditEvents_Event.ErrorSearch { add { add_ErrorSearch(value); } remove { remove_ErrorSearch(value); } }
        event _DHighEditEvents_ErrorNotFoundEventHandler _DHighEditEvents_Event.ErrorNotFound { add { add_ErrorNotFound(value); } remove { remove_ErrorNotFound(value); } }
        event _DHighEditEvents_ErrorTmpSpaceEventHandler _DHighEditEvents_Event.ErrorTmpSpace { add { add_ErrorTmpSpace(value); } remove { remove_ErrorTmpSpace(value); } }
        event _DHighEditEvents_ErrorWriteAccessEventHandler _DHighEditEvents_Event.ErrorWriteAccess { add { add_ErrorWriteAccess(value); } remove { remove_ErrorWriteAccess(value); } }
        event _DHighEditEvents_LowMemoryEventHandler _DHighEditEvents_Event.LowMemory { add { add_LowMemory(value); } remove { remove_LowMemory(value); } }
        event _DHighEditEvents_WrongFileVersionEventHandler _DHighEditEvents_Event.WrongFileVersion { add { add_WrongFileVersion(value); } remove { remove_WrongFileVersion(value); } }
        event _DHighEditEvents_InitNewEventHandler _DHighEditEvents_Event.InitNew { add { add_InitNew(value); } remove { remove_InitNew(value); } }
        event _DHighEditEvents_PictureSelectEventHandler _DHighEditEvents_Event.PictureSelect { add { add_PictureSelect(value); } remove { remove_PictureSelect(value); } }
        event _DHighEditEvents_FieldInsertEventHandler _DHighEditEvents_Event.FieldInsert { add { add_FieldInsert(value); } remove { remove_FieldInsert(value); } }
        event _DHighEditEvents_FontEventHandler _DHighEditEvents_Event.Font { add { add_Font(value); } remove { remove_Font(value); } }
        event _DHighEditEvents_FontSizeEventHandler _DHighEditEvents_Event.FontSize { add { add_FontSize(value); } remove { remove_FontSize(value); } }
        event _DHighEditEvents_FileExistsEventHandler _DHighEditEvents_Event.FileExists { add { add_FileExists(value); } remove { remove_FileExists(value); } }
        event _DHighEditEvents_FieldSelectEventHandler _DHighEditEvents_Event.FieldSelect { add { add_FieldSelect(value); } remove { remove_FieldSelect(value); } }
        event _DHighEditEvents_FieldEndEventHandler _DHighEditEvents_Event.FieldEnd { add { add_FieldEnd(value); } remove { remove_FieldEnd(value); } }
        event _DHighEditEvents_HScrollEventHandler _DHighEditEvents_Event.HScroll { add { add_HScroll(value); } remove { remove_HScroll(value); } }
        event _DHighEditEvents_VScrollEventHandler _DHighEditEvents_Event.VScroll { add { add_VScroll(value); } remove { remove_VScroll(value); } }
        event _DHighEditEvents_QueryCloseChildEventHandler _DHighEditEvents_Event.QueryCloseChild { add { add_QueryCloseChild(value); } remove { remove_QueryCloseChild(value); } }
        event _DHighEditEvents_DisplayFlagsEventHandler _DHighEditEvents_Event.DisplayFlags { add { add_DisplayFlags(value); } remove { remove_DisplayFlags(value); } }
        event _DHighEditEvents_FieldModifyEventHandler _DHighEditEvents_Event.FieldModify { add { add_FieldModify(value); } remove { remove_FieldModify(value); } }
        event _DHighEditEvents_CharEventHandler _DHighEditEvents_Event.Char { add { add_Char(value); } remove { remove_Char(value); } }
        event _DHighEditEvents_HEMKeyDownEventHandler _DHighEditEvents_Event.HEMKeyDown { add { add_HEMKeyDown(value); } remove { remove_HEMKeyDown(value); } }
        event _DHighEditEvents_HEMSysKeyDownEventHandler _DHighEditEvents_Event.HEMSysKeyDown { add { add_HEMSysKeyDown(value); } remove { remove_HEMSysKeyDown(value); } }
        event _DHighEditEvents_HEMSysKeyUpEventHandler _DHighEditEvents_Event.HEMSysKeyUp { add { add_HEMSysKeyUp(value); } remove { remove_HEMSysKeyUp(value); } }
        event _DHighEditEvents_DblClickEventHandler _DHighEditEvents_Event.DblClick { add { add_DblClick(value); } remove { remove_DblClick(value); } }
        event _DHighEditEvents_ClickEventHandler _DHighEditEvents_Event.Click { add { add_Click(value); } remove { remove_Click(value); } }
        event _DHighEditEvents_ButtonDownEventHandler _DHighEditEvents_Event.ButtonDown { add { add_ButtonDown(value); } remove { remove_ButtonDown(value); } }
        event _DHighEditEvents_HEMMouseMoveEventHandler _DHighEditEvents_Event.HEMMouseMove { add { add_HEMMouseMove(value); } remove { remove_HEMMouseMove(value); } }
        event _DHighEditEvents_ButtonUpEventHandler _DHighEditEvents_Event.ButtonUp { add { add_ButtonUp(value); } remove { remove_ButtonUp(value); } }
        event _DHighEditEvents_HEMKeyUpEventHandler _DHighEditEvents_Event.HEMKeyUp { add { add_HEMKeyUp(value); } remove { remove_HEMKeyUp(value); } }
        event _DHighEditEvents_PrintFootEventHandler _DHighEditEvents_Event.PrintFoot { add { add_PrintFoot(value); } remove { remove_PrintFoot(value); } }
        event _DHighEditEvents_PrintHeadEventHandler _DHighEditEvents_Event.PrintHead { add { add_PrintHead(value); } remove { remove_PrintHead(value); } }
        event _DHighEditEvents_HyperLinkClickedEventHandler _DHighEditEvents_Event.HyperLinkClicked { add { add_HyperLinkClicked(value); } remove { remove_HyperLinkClicked(value); } }
        event _DHighEditEvents_MenuBarCommandEventHandler _DHighEditEvents_Event.MenuBarCommand { add { add_MenuBarCommand(value); } remove { remove_MenuBarCommand(value); } }
        event _DHighEditEvents_InitPageEventHandler _DHighEditEvents_Event.InitPage { add { add_InitPage(value); } remove { remove_InitPage(value); } }
        event _DHighEditEvents_ModifyEventHandler _DHighEditEvents_Event.Modify { add { add_Modify(value); } remove { remove_Modify(value); } }

        ~_DHighEditEvents_EventProvider()
        {
            ReleaseEventSinks();
        }

        /// <summary>Unadvises every sink still connected and releases the connection point.</summary>
        private void ReleaseEventSinks()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DHighEditEvents_SinkHelper helper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[i];
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (System.Exception)
            {
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
