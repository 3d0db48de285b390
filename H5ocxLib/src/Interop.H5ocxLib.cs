/*
 * Dispatches calls on the _DHighEditEvents interface to delegates that other code stores in public
 * fields, one field per event method. Each interface method reads its matching field once into a
 * local, does nothing if that local is null, and otherwise invokes it with the same arguments in
 * the same order. Parameters declared ref flow both ways, so a handler can hand a value back to
 * whoever raised the event, while by-value parameters only flow in. The constructor leaves every
 * delegate field null and the cookie at 0, so a new sink ignores all events until delegates are
 * assigned. The class keeps no other state, and no method here reads the cookie.
 */
using System;
using System.Runtime.InteropServices;
namespace H5ocxLib
{
	/// <summary>
	/// FHidden marks the type as hidden in the type library, so type browsers do not list it even
	/// though it stays public to .NET code.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _DHighEditEvents_SinkHelper : _DHighEditEvents
	{
		/// <summary>
		/// Each delegate field is public and writable by any code, and null means that event has no
		/// subscriber. Assigning a combined delegate makes every handler in it run, in order, on
		/// each event. Replacing the field discards whatever handlers were stored before.
		/// </summary>
		public _DHighEditEvents_FieldModifyEventHandler m_FieldModifyDelegate;

		/// <summary>
		/// Char's handler receives its first argument by reference, so any value the handler writes
		/// there is seen by the caller after Char returns.
		/// </summary>
		public _DHighEditEvents_CharEventHandler m_CharDelegate;

		public _DHighEditEvents_HEMKeyDownEventHandler m_HEMKeyDownDelegate;

		public _DHighEditEvents_HEMSysKeyDownEventHandler m_HEMSysKeyDownDelegate;

		public _DHighEditEvents_HEMSysKeyUpEventHandler m_HEMSysKeyUpDelegate;

		public _DHighEditEvents_DblClickEventHandler m_DblClickDelegate;

		public _DHighEditEvents_ClickEventHandler m_ClickDelegate;

		public _DHighEditEvents_ButtonDownEventHandler m_ButtonDownDelegate;

		public _DHighEditEvents_HEMMouseMoveEventHandler m_HEMMouseMoveDelegate;

		public _DHighEditEvents_ButtonUpEventHandler m_ButtonUpDelegate;

		public _DHighEditEvents_HEMKeyUpEventHandler m_HEMKeyUpDelegate;

		public _DHighEditEvents_PrintFootEventHandler m_PrintFootDelegate;

		public _DHighEditEvents_PrintHeadEventHandler m_PrintHeadDelegate;

		public _DHighEditEvents_HyperLinkClickedEventHandler m_HyperLinkClickedDelegate;

		public _DHighEditEvents_MenuBarCommandEventHandler m_MenuBarCommandDelegate;

		public _DHighEditEvents_InitPageEventHandler m_InitPageDelegate;

		public _DHighEditEvents_ModifyEventHandler m_ModifyDelegate;

		public _DHighEditEvents_AlignEventHandler m_AlignDelegate;

		public _DHighEditEvents_SpacingEventHandler m_SpacingDelegate;

		public _DHighEditEvents_StyleEventHandler m_StyleDelegate;

		public _DHighEditEvents_ErrorBlockMarkEventHandler m_ErrorBlockMarkDelegate;

		public _DHighEditEvents_ErrorFontEventHandler m_ErrorFontDelegate;

		public _DHighEditEvents_ErrorHEFileEventHandler m_ErrorHEFileDelegate;

		public _DHighEditEvents_ErrorLoadEventHandler m_ErrorLoadDelegate;

		public _DHighEditEvents_ErrorMemoryEventHandler m_ErrorMemoryDelegate;

		public _DHighEditEvents_ErrorPrinterEventHandler m_ErrorPrinterDelegate;

		public _DHighEditEvents_ErrorRTFFileEventHandler m_ErrorRTFFileDelegate;

		public _DHighEditEvents_ErrorSaveEventHandler m_ErrorSaveDelegate;

		public _DHighEditEvents_ErrorStartEventHandler m_ErrorStartDelegate;

		public _DHighEditEvents_ErrorTmpCloseEventHandler m_ErrorTmpCloseDelegate;

		public _DHighEditEvents_ErrorTmpOpenEventHandler m_ErrorTmpOpenDelegate;

		public _DHighEditEvents_ErrorSearchEventHandler m_ErrorSearchDelegate;

		public _DHighEditEvents_ErrorNotFoundEventHandler m_ErrorNotFoundDelegate;

		public _DHighEditEvents_ErrorTmpSpaceEventHandler m_ErrorTmpSpaceDelegate;

		public _DHighEditEvents_ErrorWriteAccessEventHandler m_ErrorWriteAccessDelegate;

		public _DHighEditEvents_LowMemoryEventHandler m_LowMemoryDelegate;

		public _DHighEditEvents_WrongFileVersionEventHandler m_WrongFileVersionDelegate;

		public _DHighEditEvents_InitNewEventHandler m_InitNewDelegate;

		public _DHighEditEvents_PictureSelectEventHandler m_PictureSelectDelegate;

		public _DHighEditEvents_FieldInsertEventHandler m_FieldInsertDelegate;

		public _DHighEditEvents_FontEventHandler m_FontDelegate;

		public _DHighEditEvents_FontSizeEventHandler m_FontSizeDelegate;

		public _DHighEditEvents_FileExistsEventHandler m_FileExistsDelegate;

		public _DHighEditEvents_FieldSelectEventHandler m_FieldSelectDelegate;

		public _DHighEditEvents_FieldEndEventHandler m_FieldEndDelegate;

		public _DHighEditEvents_HScrollEventHandler m_HScrollDelegate;

		public _DHighEditEvents_VScrollEventHandler m_VScrollDelegate;

		public _DHighEditEvents_QueryCloseChildEventHandler m_QueryCloseChildDelegate;

		public _DHighEditEvents_DisplayFlagsEventHandler m_DisplayFlagsDelegate;

		/// <summary>
		/// Plain integer set to 0 by the constructor. This class only holds the value for other
		/// code to read or write.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// All the dispatch methods below follow the same pattern: copy the field, test for null,
		/// then invoke. With no handler the call returns at once and does nothing. An exception
		/// thrown by a handler is not caught here and leaves the method to its caller.
		/// </summary>
		public void FieldModify(short a)
		{
			// Reading the field once means the null test and the call use the same delegate. If
			// another thread sets the field to null between the two steps, the method still does
			// not throw a NullReferenceException.
			_DHighEditEvents_FieldModifyEventHandler dHighEditEvents_FieldModifyEventHandler = m_FieldModifyDelegate;
			if (dHighEditEvents_FieldModifyEventHandler != null)
			{
				dHighEditEvents_FieldModifyEventHandler(a);
			}
		}

		/// <summary>
		/// Because a is passed by reference to the handler, a handler that sets a to 0 makes the
		/// caller see 0 after Char returns. If no handler is stored, a comes back unchanged.
		/// </summary>
		public void Char(ref short a, int b)
		{
			_DHighEditEvents_CharEventHandler dHighEditEvents_CharEventHandler = m_CharDelegate;
			if (dHighEditEvents_CharEventHandler != null)
			{
				// With a combined delegate, each handler sees the value left by the one before it.
				// For example, if a arrives as 65 and the first handler sets it to 5 while the
				// second adds 1, the caller gets 6.
				dHighEditEvents_CharEventHandler(ref a, b);
			}
		}

		/// <summary>
		/// Same shape as Char, plus a third argument. Only a is by reference; b and c are passed by
		/// value, so changes a handler makes to them are lost.
		/// </summary>
		public void HEMKeyDown(ref short a, int b, int c)
		{
			_DHighEditEvents_HEMKeyDownEventHandler dHighEditEvents_HEMKeyDownEventHandler = m_HEMKeyDownDelegate;
			if (dHighEditEvents_HEMKeyDownEventHandler != null)
			{
				dHighEditEvents_HEMKeyDownEventHandler(ref a, b, c);
			}
		}

		/// <summary>
		/// Same signature and ref behavior as HEMKeyDown, routed to its own field, so subscribing
		/// to one does not subscribe to the other.
		/// </summary>
		public void HEMSysKeyDown(ref short a, int b, int c)
		{
			_DHighEditEvents_HEMSysKeyDownEventHandler dHighEditEvents_HEMSysKeyDownEventHandler = m_HEMSysKeyDownDelegate;
			if (dHighEditEvents_HEMSysKeyDownEventHandler != null)
			{
				dHighEditEvents_HEMSysKeyDownEventHandler(ref a, b, c);
			}
		}

		public void HEMSysKeyUp(ref short a, int b, int c)
		{
			_DHighEditEvents_HEMSysKeyUpEventHandler dHighEditEvents_HEMSysKeyUpEventHandler = m_HEMSysKeyUpDelegate;
			if (dHighEditEvents_HEMSysKeyUpEventHandler != null)
			{
				dHighEditEvents_HEMSysKeyUpEventHandler(ref a, b, c);
			}
		}

		/// <summary>
		/// Takes no arguments and returns nothing, so the handler can only react to the call and
		/// cannot send a value back.
		/// </summary>
		public void DblClick()
		{
			_DHighEditEvents_DblClickEventHandler dHighEditEvents_DblClickEventHandler = m_DblClickDelegate;
			if (dHighEditEvents_DblClickEventHandler != null)
			{
				dHighEditEvents_DblClickEventHandler();
			}
		}

		/// <summary>
		/// Separate field from DblClick; a double click reaches a handler here only if the caller
		/// also calls Click.
		/// </summary>
		public void Click()
		{
			_DHighEditEvents_ClickEventHandler dHighEditEvents_ClickEventHandler = m_ClickDelegate;
			if (dHighEditEvents_ClickEventHandler != null)
			{
				dHighEditEvents_ClickEventHandler();
			}
		}

		/// <summary>
		/// All four integers are passed by value and forwarded as they are, in the same order, so
		/// the handler's parameter positions match the interface's.
		/// </summary>
		public void ButtonDown(int a, int b, int c, int d)
		{
			_DHighEditEvents_ButtonDownEventHandler dHighEditEvents_ButtonDownEventHandler = m_ButtonDownDelegate;
			if (dHighEditEvents_ButtonDownEventHandler != null)
			{
				dHighEditEvents_ButtonDownEventHandler(a, b, c, d);
			}
		}

		public void HEMMouseMove(int a, int b, int c, int d)
		{
			_DHighEditEvents_HEMMouseMoveEventHandler dHighEditEvents_HEMMouseMoveEventHandler = m_HEMMouseMoveDelegate;
			if (dHighEditEvents_HEMMouseMoveEventHandler != null)
			{
				dHighEditEvents_HEMMouseMoveEventHandler(a, b, c, d);
			}
		}

		/// <summary>
		/// Mirrors ButtonDown with its own field. Pairing the two events is up to the handlers,
		/// since no state is shared between these methods.
		/// </summary>
		public void ButtonUp(int a, int b, int c, int d)
		{
			_DHighEditEvents_ButtonUpEventHandler dHighEditEvents_ButtonUpEventHandler = m_ButtonUpDelegate;
			if (dHighEditEvents_ButtonUpEventHandler != null)
			{
				dHighEditEvents_ButtonUpEventHandler(a, b, c, d);
			}
		}

		public void HEMKeyUp(ref short a, int b, int c)
		{
			_DHighEditEvents_HEMKeyUpEventHandler dHighEditEvents_HEMKeyUpEventHandler = m_HEMKeyUpDelegate;
			if (dHighEditEvents_HEMKeyUpEventHandler != null)
			{
				dHighEditEvents_HEMKeyUpEventHandler(ref a, b, c);
			}
		}

		/// <summary>
		/// The first five arguments are inputs only. f is the single ref parameter, so it is the
		/// only channel through which a handler can return a value to the caller.
		/// </summary>
		public void PrintFoot(int a, short b, short c, short d, short e, ref short f)
		{
			_DHighEditEvents_PrintFootEventHandler dHighEditEvents_PrintFootEventHandler = m_PrintFootDelegate;
			if (dHighEditEvents_PrintFootEventHandler != null)
			{
				dHighEditEvents_PrintFootEventHandler(a, b, c, d, e, ref f);
			}
		}

		/// <summary>
		/// Same parameter layout as PrintFoot, with f again the only value a handler can write
		/// back. The two events use separate fields, so one handler does not serve both.
		/// </summary>
		public void PrintHead(int a, short b, short c, short d, short e, ref short f)
		{
			_DHighEditEvents_PrintHeadEventHandler dHighEditEvents_PrintHeadEventHandler = m_PrintHeadDelegate;
			if (dHighEditEvents_PrintHeadEventHandler != null)
			{
				dHighEditEvents_PrintHeadEventHandler(a, b, c, d, e, ref f);
			}
		}

		public void HyperLinkClicked(short a)
		{
			_DHighEditEvents_HyperLinkClickedEventHandler dHighEditEvents_HyperLinkClickedEventHandler = m_HyperLinkClickedDelegate;
			if (dHighEditEvents_HyperLinkClickedEventHandler != null)
			{
				dHighEditEvents_HyperLinkClickedEventHandler(a);
			}
		}

		/// <summary>
		/// a is an input only, and b is by reference. A handler that leaves b untouched returns the
		/// caller's original value.
		/// </summary>
		public void MenuBarCommand(int a, ref short b)
		{
			_DHighEditEvents_MenuBarCommandEventHandler dHighEditEvents_MenuBarCommandEventHandler = m_MenuBarCommandDelegate;
			if (dHighEditEvents_MenuBarCommandEventHandler != null)
			{
				dHighEditEvents_MenuBarCommandEventHandler(a, ref b);
			}
		}

		/// <summary>
		/// a and b are inputs only, and c is by reference, so any handler write to c reaches the
		/// caller once the method returns.
		/// </summary>
		public void InitPage(short a, short b, ref short c)
		{
			_DHighEditEvents_InitPageEventHandler dHighEditEvents_InitPageEventHandler = m_InitPageDelegate;
			if (dHighEditEvents_InitPageEventHandler != null)
			{
				dHighEditEvents_InitPageEventHandler(a, b, ref c);
			}
		}

		/// <summary>
		/// Takes no arguments; the handler learns only that the event fired.
		/// </summary>
		public void Modify()
		{
			_DHighEditEvents_ModifyEventHandler dHighEditEvents_ModifyEventHandler = m_ModifyDelegate;
			if (dHighEditEvents_ModifyEventHandler != null)
			{
				dHighEditEvents_ModifyEventHandler();
			}
		}

		/// <summary>
		/// Align, Spacing and Style each forward one short by value, so a handler cannot change
		/// what the caller holds.
		/// </summary>
		public void Align(short a)
		{
			_DHighEditEvents_AlignEventHandler dHighEditEvents_AlignEventHandler = m_AlignDelegate;
			if (dHighEditEvents_AlignEventHandler != null)
			{
				dHighEditEvents_AlignEventHandler(a);
			}
		}

		public void Spacing(short a)
		{
			_DHighEditEvents_SpacingEventHandler dHighEditEvents_SpacingEventHandler = m_SpacingDelegate;
			if (dHighEditEvents_SpacingEventHandler != null)
			{
				dHighEditEvents_SpacingEventHandler(a);
			}
		}

		public void Style(short a)
		{
			_DHighEditEvents_StyleEventHandler dHighEditEvents_StyleEventHandler = m_StyleDelegate;
			if (dHighEditEvents_StyleEventHandler != null)
			{
				dHighEditEvents_StyleEventHandler(a);
			}
		}

		/// <summary>
		/// This method and each one below it down to WrongFileVersion take a single short by
		/// reference, giving each handler a way to hand a value back to the caller. With no handler
		/// stored, the caller's value is returned as it came in.
		/// </summary>
		public void ErrorBlockMark(ref short a)
		{
			_DHighEditEvents_ErrorBlockMarkEventHandler dHighEditEvents_ErrorBlockMarkEventHandler = m_ErrorBlockMarkDelegate;
			if (dHighEditEvents_ErrorBlockMarkEventHandler != null)
			{
				dHighEditEvents_ErrorBlockMarkEventHandler(ref a);
			}
		}

		public void ErrorFont(ref short a)
		{
			_DHighEditEvents_ErrorFontEventHandler dHighEditEvents_ErrorFontEventHandler = m_ErrorFontDelegate;
			if (dHighEditEvents_ErrorFontEventHandler != null)
			{
				dHighEditEvents_ErrorFontEventHandler(ref a);
			}
		}

		public void ErrorHEFile(ref short a)
		{
			_DHighEditEvents_ErrorHEFileEventHandler dHighEditEvents_ErrorHEFileEventHandler = m_ErrorHEFileDelegate;
			if (dHighEditEvents_ErrorHEFileEventHandler != null)
			{
				dHighEditEvents_ErrorHEFileEventHandler(ref a);
			}
		}

		public void ErrorLoad(ref short a)
		{
			_DHighEditEvents_ErrorLoadEventHandler dHighEditEvents_ErrorLoadEventHandler = m_ErrorLoadDelegate;
			if (dHighEditEvents_ErrorLoadEventHandler != null)
			{
				dHighEditEvents_ErrorLoadEventHandler(ref a);
			}
		}

		public void ErrorMemory(ref short a)
		{
			_DHighEditEvents_ErrorMemoryEventHandler dHighEditEvents_ErrorMemoryEventHandler = m_ErrorMemoryDelegate;
			if (dHighEditEvents_ErrorMemoryEventHandler != null)
			{
				dHighEditEvents_ErrorMemoryEventHandler(ref a);
			}
		}

		public void ErrorPrinter(ref short a)
		{
			_DHighEditEvents_ErrorPrinterEventHandler dHighEditEvents_ErrorPrinterEventHandler = m_ErrorPrinterDelegate;
			if (dHighEditEvents_ErrorPrinterEventHandler != null)
			{
				dHighEditEvents_ErrorPrinterEventHandler(ref a);
			}
		}

		public void ErrorRTFFile(ref short a)
		{
			_DHighEditEvents_ErrorRTFFileEventHandler dHighEditEvents_ErrorRTFFileEventHandler = m_ErrorRTFFileDelegate;
			if (dHighEditEvents_ErrorRTFFileEventHandler != null)
			{
				dHighEditEvents_ErrorRTFFileEventHandler(ref a);
			}
		}

		public void ErrorSave(ref short a)
		{
			_DHighEditEvents_ErrorSaveEventHandler dHighEditEvents_ErrorSaveEventHandler = m_ErrorSaveDelegate;
			if (dHighEditEvents_ErrorSaveEventHandler != null)
			{
				dHighEditEvents_ErrorSaveEventHandler(ref a);
			}
		}

		public void ErrorStart(ref short a)
		{
			_DHighEditEvents_ErrorStartEventHandler dHighEditEvents_ErrorStartEventHandler = m_ErrorStartDelegate;
			if (dHighEditEvents_ErrorStartEventHandler != null)
			{
				dHighEditEvents_ErrorStartEventHandler(ref a);
			}
		}

		public void ErrorTmpClose(ref short a)
		{
			_DHighEditEvents_ErrorTmpCloseEventHandler dHighEditEvents_ErrorTmpCloseEventHandler = m_ErrorTmpCloseDelegate;
			if (dHighEditEvents_ErrorTmpCloseEventHandler != null)
			{
				dHighEditEvents_ErrorTmpCloseEventHandler(ref a);
			}
		}

		public void ErrorTmpOpen(ref short a)
		{
			_DHighEditEvents_ErrorTmpOpenEventHandler dHighEditEvents_ErrorTmpOpenEventHandler = m_ErrorTmpOpenDelegate;
			if (dHighEditEvents_ErrorTmpOpenEventHandler != null)
			{
				dHighEditEvents_ErrorTmpOpenEventHandler(ref a);
			}
		}

		public void ErrorSearch(ref short a)
		{
			_DHighEditEvents_ErrorSearchEventHandler dHighEditEvents_ErrorSearchEventHandler = m_ErrorSearchDelegate;
			if (dHighEditEvents_ErrorSearchEventHandler != null)
			{
				dHighEditEvents_ErrorSearchEventHandler(ref a);
			}
		}

		public void ErrorNotFound(ref short a)
		{
			_DHighEditEvents_ErrorNotFoundEventHandler dHighEditEvents_ErrorNotFoundEventHandler = m_ErrorNotFoundDelegate;
			if (dHighEditEvents_ErrorNotFoundEventHandler != null)
			{
				dHighEditEvents_ErrorNotFoundEventHandler(ref a);
			}
		}

		public void ErrorTmpSpace(ref short a)
		{
			_DHighEditEvents_ErrorTmpSpaceEventHandler dHighEditEvents_ErrorTmpSpaceEventHandler = m_ErrorTmpSpaceDelegate;
			if (dHighEditEvents_ErrorTmpSpaceEventHandler != null)
			{
				dHighEditEvents_ErrorTmpSpaceEventHandler(ref a);
			}
		}

		public void ErrorWriteAccess(ref short a)
		{
			_DHighEditEvents_ErrorWriteAccessEventHandler dHighEditEvents_ErrorWriteAccessEventHandler = m_ErrorWriteAccessDelegate;
			if (dHighEditEvents_ErrorWriteAccessEventHandler != null)
			{
				dHighEditEvents_ErrorWriteAccessEventHandler(ref a);
			}
		}

		/// <summary>
		/// Like the error methods above, this passes a by reference and has its own field, so it
		/// fires only for handlers attached to this event.
		/// </summary>
		public void LowMemory(ref short a)
		{
			_DHighEditEvents_LowMemoryEventHandler dHighEditEvents_LowMemoryEventHandler = m_LowMemoryDelegate;
			if (dHighEditEvents_LowMemoryEventHandler != null)
			{
				dHighEditEvents_LowMemoryEventHandler(ref a);
			}
		}

		public void WrongFileVersion(ref short a)
		{
			_DHighEditEvents_WrongFileVersionEventHandler dHighEditEvents_WrongFileVersionEventHandler = m_WrongFileVersionDelegate;
			if (dHighEditEvents_WrongFileVersionEventHandler != null)
			{
				dHighEditEvents_WrongFileVersionEventHandler(ref a);
			}
		}

		/// <summary>
		/// Parameterless like Modify. Any setup a subscriber needs must come from the handler
		/// itself, because nothing is passed in.
		/// </summary>
		public void InitNew()
		{
			_DHighEditEvents_InitNewEventHandler dHighEditEvents_InitNewEventHandler = m_InitNewDelegate;
			if (dHighEditEvents_InitNewEventHandler != null)
			{
				dHighEditEvents_InitNewEventHandler();
			}
		}

		/// <summary>
		/// Parameterless; which picture was selected is not part of the call, so a handler must
		/// obtain it some other way.
		/// </summary>
		public void PictureSelect()
		{
			_DHighEditEvents_PictureSelectEventHandler dHighEditEvents_PictureSelectEventHandler = m_PictureSelectDelegate;
			if (dHighEditEvents_PictureSelectEventHandler != null)
			{
				dHighEditEvents_PictureSelectEventHandler();
			}
		}

		/// <summary>
		/// a is by reference, so a handler can replace the value before it returns to the caller.
		/// </summary>
		public void FieldInsert(ref short a)
		{
			_DHighEditEvents_FieldInsertEventHandler dHighEditEvents_FieldInsertEventHandler = m_FieldInsertDelegate;
			if (dHighEditEvents_FieldInsertEventHandler != null)
			{
				dHighEditEvents_FieldInsertEventHandler(ref a);
			}
		}

		/// <summary>
		/// Font and FontSize pass a by reference like FieldInsert, each through its own field.
		/// </summary>
		public void Font(ref short a)
		{
			_DHighEditEvents_FontEventHandler dHighEditEvents_FontEventHandler = m_FontDelegate;
			if (dHighEditEvents_FontEventHandler != null)
			{
				dHighEditEvents_FontEventHandler(ref a);
			}
		}

		public void FontSize(ref short a)
		{
			_DHighEditEvents_FontSizeEventHandler dHighEditEvents_FontSizeEventHandler = m_FontSizeDelegate;
			if (dHighEditEvents_FontSizeEventHandler != null)
			{
				dHighEditEvents_FontSizeEventHandler(ref a);
			}
		}

		/// <summary>
		/// a is by reference; whatever a handler last writes there is what the caller gets back.
		/// </summary>
		public void FileExists(ref short a)
		{
			_DHighEditEvents_FileExistsEventHandler dHighEditEvents_FileExistsEventHandler = m_FileExistsDelegate;
			if (dHighEditEvents_FileExistsEventHandler != null)
			{
				dHighEditEvents_FileExistsEventHandler(ref a);
			}
		}

		/// <summary>
		/// FieldSelect and FieldEnd also pass a by reference; FieldModify above passes its argument
		/// by value instead.
		/// </summary>
		public void FieldSelect(ref short a)
		{
			_DHighEditEvents_FieldSelectEventHandler dHighEditEvents_FieldSelectEventHandler = m_FieldSelectDelegate;
			if (dHighEditEvents_FieldSelectEventHandler != null)
			{
				dHighEditEvents_FieldSelectEventHandler(ref a);
			}
		}

		public void FieldEnd(ref short a)
		{
			_DHighEditEvents_FieldEndEventHandler dHighEditEvents_FieldEndEventHandler = m_FieldEndDelegate;
			if (dHighEditEvents_FieldEndEventHandler != null)
			{
				dHighEditEvents_FieldEndEventHandler(ref a);
			}
		}

		/// <summary>
		/// Unlike most events here, the argument is by value, so HScroll and VScroll only inform
		/// handlers and cannot return anything.
		/// </summary>
		public void HScroll(short a)
		{
			_DHighEditEvents_HScrollEventHandler dHighEditEvents_HScrollEventHandler = m_HScrollDelegate;
			if (dHighEditEvents_HScrollEventHandler != null)
			{
				dHighEditEvents_HScrollEventHandler(a);
			}
		}

		public void VScroll(short a)
		{
			_DHighEditEvents_VScrollEventHandler dHighEditEvents_VScrollEventHandler = m_VScrollDelegate;
			if (dHighEditEvents_VScrollEventHandler != null)
			{
				dHighEditEvents_VScrollEventHandler(a);
			}
		}

		/// <summary>
		/// a is by reference, so a handler can answer the query by writing to it. With no handler
		/// stored, the caller's value is left unchanged.
		/// </summary>
		public void QueryCloseChild(ref short a)
		{
			_DHighEditEvents_QueryCloseChildEventHandler dHighEditEvents_QueryCloseChildEventHandler = m_QueryCloseChildDelegate;
			if (dHighEditEvents_QueryCloseChildEventHandler != null)
			{
				dHighEditEvents_QueryCloseChildEventHandler(ref a);
			}
		}

		/// <summary>
		/// Only method taking a bool, passed by value, so the handler receives it but cannot change
		/// it for the caller.
		/// </summary>
		public void DisplayFlags(bool a)
		{
			_DHighEditEvents_DisplayFlagsEventHandler dHighEditEvents_DisplayFlagsEventHandler = m_DisplayFlagsDelegate;
			if (dHighEditEvents_DisplayFlagsEventHandler != null)
			{
				dHighEditEvents_DisplayFlagsEventHandler(a);
			}
		}

		/// <summary>
		/// Internal, so only code in this assembly can create a sink. Subscribers then attach
		/// handlers by writing to the public fields.
		/// </summary>
		internal _DHighEditEvents_SinkHelper()
		{
			// These assignments give the fields the same values the runtime already gives new
			// fields: 0 for the cookie and null for every delegate. A fresh sink therefore
			// dispatches nothing until delegates are assigned.
			m_dwCookie = 0;
			m_FieldModifyDelegate = null;
			m_CharDelegate = null;
			m_HEMKeyDownDelegate = null;
			m_HEMSysKeyDownDelegate = null;
			m_HEMSysKeyUpDelegate = null;
			m_DblClickDelegate = null;
			m_ClickDelegate = null;
			m_ButtonDownDelegate = null;
			m_HEMMouseMoveDelegate = null;
			m_ButtonUpDelegate = null;
			m_HEMKeyUpDelegate = null;
			m_PrintFootDelegate = null;
			m_PrintHeadDelegate = null;
			m_HyperLinkClickedDelegate = null;
			m_MenuBarCommandDelegate = null;
			m_InitPageDelegate = null;
			m_ModifyDelegate = null;
			m_AlignDelegate = null;
			m_SpacingDelegate = null;
			m_StyleDelegate = null;
			m_ErrorBlockMarkDelegate = null;
			m_ErrorFontDelegate = null;
			m_ErrorHEFileDelegate = null;
			m_ErrorLoadDelegate = null;
			m_ErrorMemoryDelegate = null;
			m_ErrorPrinterDelegate = null;
			m_ErrorRTFFileDelegate = null;
			m_ErrorSaveDelegate = null;
			m_ErrorStartDelegate = null;
			m_ErrorTmpCloseDelegate = null;
			m_ErrorTmpOpenDelegate = null;
			m_ErrorSearchDelegate = null;
			m_ErrorNotFoundDelegate = null;
			m_ErrorTmpSpaceDelegate = null;
			m_ErrorWriteAccessDelegate = null;
			m_LowMemoryDelegate = null;
			m_WrongFileVersionDelegate = null;
			m_InitNewDelegate = null;
			m_PictureSelectDelegate = null;
			m_FieldInsertDelegate = null;
			m_FontDelegate = null;
			m_FontSizeDelegate = null;
			m_FileExistsDelegate = null;
			m_FieldSelectDelegate = null;
			m_FieldEndDelegate = null;
			m_HScrollDelegate = null;
			m_VScrollDelegate = null;
			m_QueryCloseChildDelegate = null;
			m_DisplayFlagsDelegate = null;
		}
	}
}
