using System;
using System.Runtime.InteropServices;
using CCMDW;

namespace RenbeTor.IWS.FileLink
{
	// The connection to the running workstation that the constructor makes (MDWConnect) and MDWRelease
	// undoes: the workstation object by its ProgID, as PrintTIFImage and PrintPDFImage get it, and its
	// test events hooked to the MDW_ handlers.
	partial class _RemotableClass
	{
		private void MDWConnect()
		{
			m_MDW = Marshal.GetActiveObject(CardioPerfectInfo.ProgID);
			m_MDWClass = (MDWClass)Marshal.CreateWrapperOfType(m_MDW, typeof(MDWClass));

			m_delegateOnQuit				= new _ApplicationEvents_OnQuitEventHandler(MDW_OnQuit);
			m_delegateOnNewInterpretation	= new _ApplicationEvents_OnNewInterpretationEventHandler(MDW_OnNewInterpretation);
			m_delegateOnNewTest				= new _ApplicationEvents_OnNewTestEventHandler(MDW_OnNewTest);
			m_delegateOnUpdateTest			= new _ApplicationEvents_OnUpdateTestEventHandler(MDW_OnUpdateTest);

			m_MDWClass.OnQuit				+= m_delegateOnQuit;
			m_MDWClass.OnNewInterpretation	+= m_delegateOnNewInterpretation;
			m_MDWClass.OnNewTest			+= m_delegateOnNewTest;
			m_MDWClass.OnUpdateTest			+= m_delegateOnUpdateTest;
		}
	}
}
