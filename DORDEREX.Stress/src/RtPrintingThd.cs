using System;
using System.Collections;
using System.Threading;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Prints rhythm strips (and the resting ECG) during a live test on a worker thread, one
	/// print job a strip in the order they were handed in, so the test is never held up by the
	/// printer.
	/// </summary>
	internal class RtPrintingThd : ThdBase
	{
		private StressReport m_StressReport;
		private IQmarkStress m_IQmarkStress;
		private StressRtForm m_Owner;
		private Queue m_Strips = new Queue();
		private AutoResetEvent m_StripQueued = new AutoResetEvent(false);

		public RtPrintingThd(StressReport sr, IQmarkStress iqs, StressRtForm owner)
		{
			m_StressReport = sr;
			m_IQmarkStress = iqs;
			m_Owner = owner;
			CreateAndStartThread(ThreadPriority.BelowNormal, new Thread(new ThreadStart(ThreadProc)));
		}

		/// <summary>
		/// Queues a strip for printing; it is printed after those queued before it.
		/// </summary>
		public void PrintRhythmStrip(RhythmStrip rs)
		{
			lock (m_Strips.SyncRoot)
			{
				m_Strips.Enqueue(rs);
			}
			m_StripQueued.Set();
		}

		private void ThreadProc()
		{
			while (!IsEnding)
			{
				m_StripQueued.WaitOne(250, false);
				while (!IsEnding)
				{
					RhythmStrip rs;
					lock (m_Strips.SyncRoot)
					{
						if (m_Strips.Count == 0)
							break;
						rs = (RhythmStrip)m_Strips.Dequeue();
					}
					PrintStrip(rs);
				}
			}
		}

		private void PrintStrip(RhythmStrip rs)
		{
			ReportPagesInfo rPages = new ReportPagesInfo();
			rPages.RealTimePrinting = true;
			if (rs is RestingEcg)
			{
				rPages.ReportPages.RestingEcgReport = true;
			}
			else
			{
				rPages.ReportPages.RhythmStripReport = true;
				rPages.ReportPages.SummaryRhythmStrips = false;
				rPages.CurRhythmStrip = rs;
			}

			StressPrintDocument prnDocument = new StressPrintDocument(m_StressReport, m_IQmarkStress, rPages);
			prnDocument.PrintController = new MyPrintController();
			if ("" != m_IQmarkStress.PrinterName)
			{
				prnDocument.PrinterSettings.PrinterName = m_IQmarkStress.PrinterName;
			}

			try
			{
				prnDocument.Print();
			}
			catch (System.Exception e)
			{
				string strMsg = GenFunc.LoadString("PrinterError") + e.Message;
				if (m_Owner != null && m_Owner.IsHandleCreated)
					m_Owner.BeginInvoke(new System.Windows.Forms.MethodInvoker(delegate { GenFunc.ShowMessage(strMsg); }));
			}
		}
	}
}
