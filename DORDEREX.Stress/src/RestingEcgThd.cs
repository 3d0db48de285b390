using System;
using System.Threading;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Runs the analysis of a captured resting ECG on a worker thread and calls back when it is
	/// done. The interpretive analysis library of the ECG vendor is not part of this module, so
	/// the report's measurements and interpretation stay as captured and IsValid stays false.
	/// </summary>
	internal class RestingEcgThd : ThdBase
	{
		private PatientData m_PatientData;
		private RestingEcg m_RestingEcg;
		private SimpleCallBack m_DoneCallBack;

		public RestingEcgThd(PatientData pd, RestingEcg re, SimpleCallBack doneCallBack)
		{
			m_PatientData = pd;
			m_RestingEcg = re;
			m_DoneCallBack = doneCallBack;
			CreateAndStartThread(ThreadPriority.BelowNormal, new Thread(new ThreadStart(ThreadProc)));
		}

		private void ThreadProc()
		{
			m_RestingEcg.IsValid = false;
			if (!IsEnding && m_DoneCallBack != null)
			{
				m_DoneCallBack();
			}
		}
	}
}
