/*
 * Plays back recorded ECG data from a binary file as if it came from a device, feeding the shared
 * sample ring of RtSerialThd. The constructor picks the file and counts its records. It tries a
 * path from the current user's registry first, and a fixed default path when the key is absent or
 * reading it throws; it then starts the worker thread. The worker reads records as little-endian
 * Int16 values, pushes 16 samples through WriteSample every 32 ms, and rewinds at the end of the
 * file. With no usable file, m_DemoFileSamples is 0 and the worker keeps writing the unchanged
 * m_EcgSample instead.
 */
using System;
using System.IO;
using System.Threading;
using Microsoft.Win32;

namespace DORDEREX.Stress
{
    class RtDemoEcgThd : RtSerialThd
    {
        #region Variable Declarations
        private const string FILE_NAME = @"c:\Lanbezo\Programs\PocketEcgDemo.dat";
        /// <summary>
        /// Whole records in the demo file, each NUM_ECGS lead values plus one status value; 0 means
        /// no usable file and selects the synthetic path in ThreadLoop.
        /// </summary>
        private int m_DemoFileSamples;
        private string m_strDemoFileName = "";
        
        #endregion

        public RtDemoEcgThd(HardwareSettings Hws, bool UsingMetric)
        {
            m_EcgSample = new EcgSample();
            try
            {
                RegistryKey rk = Registry.CurrentUser;
                RegistryKey rk2 = rk.OpenSubKey("Software\\Melvoria Diagnostics Group\\Stress");
                if (rk2 != null)
                {
                    m_strDemoFileName = (string)rk2.GetValue("DemoFile");
                    // A missing DemoFile value makes GetValue return null, so Length throws and
                    // the catch below falls back to the default file; an empty value leaves
                    // m_DemoFileSamples at 0 with no fallback.
                    if (m_strDemoFileName.Length == 0)
                    {
                        m_DemoFileSamples = 0;
                    }
                    else
                    {
                        // Example: a 1810-byte file gives 905 Int16 values and 100 records; the
                        // leftover 5 values are never read.
                        FileInfo fi = new FileInfo(m_strDemoFileName);
                        if (!fi.Exists)
                        {
                            m_DemoFileSamples = 0;
                        }
                        else
                        {
                            // in bytes, not Int16s
                            int FileSize = Convert.ToInt32(fi.Length / 2);

                            // total signal + status = 9
                            m_DemoFileSamples = FileSize / 9;
                        }
                    }
                }
                else
                {
                    TryDefaultDemoFile();
                }
            }
            catch (System.Exception)
            {
                TryDefaultDemoFile();
            }

            CreateAndStartThread(ThreadPriority.AboveNormal, new Thread(ThreadLoop));
        }
        /// <summary>
        /// Used when the registry gives no path; a missing default file leaves m_DemoFileSamples at
        /// 0, so ThreadLoop writes the unchanged m_EcgSample.
        /// </summary>
        private void TryDefaultDemoFile()
        {
            m_strDemoFileName = FILE_NAME;
            FileInfo fi = new FileInfo(m_strDemoFileName);
            if (!fi.Exists)
            {
                m_DemoFileSamples = 0;
                return;
            }
            // in bytes, not Int16s
            int FileSize = Convert.ToInt32(fi.Length / 2);

            // total signal + status = 9
            m_DemoFileSamples = FileSize / 9;
        }

        private void ThreadLoop()
        {
            int i;
            FileStream fstream = null;
            BinaryReader stressReader = null;
            int currentSample = 0;

            // make sure only do it if the file exists
            if(m_DemoFileSamples != 0)
            {
                // Opened once for the thread's lifetime, and only when records were counted, so
                // the synthetic path never touches a stream.
                fstream = new FileStream(m_strDemoFileName, FileMode.Open, FileAccess.Read);
                stressReader = new BinaryReader((Stream)(fstream));
            }
            // reading can require a lot of CPU time, but it vastly simplifies the rest of the code
            // will hook into old code better
            while (!IsEnding)
            {
                // queue up 16 samples at a time
                if (m_DemoFileSamples == 0)
                {
                    for (i = 0; i < 16; i++)
                    {
                        WriteSample(m_EcgSample);
                    }
                }
                else
                {
                    // Each record is NUM_ECGS lead values followed by one status value, read in
                    // file order.
                    for (i = 0; i < 16; i++)
                    {
                        for (int j = 0; j < (int)EcgLeadPositions.NUM_ECGS; j++)
                        {
                            m_EcgSample.SetStoredSampleFromIdx(stressReader.ReadInt16(), j);
                        }
                        m_EcgSample.StatBits = stressReader.ReadInt16();
                        WriteSample(m_EcgSample);
                        currentSample++;
                        // Rewinds after the last whole record, so a trailing partial record is
                        // skipped and playback loops until IsEnding is set.
                        if (currentSample >= m_DemoFileSamples)
                        {
                            fstream.Position = 0;
                            currentSample = 0;
                        }
                    }
                }
                // 16 samples per 32 ms sleep is roughly 500 samples per second, a little less
                // because reading time is not subtracted.
                Thread.Sleep(32);
            }
            // Closes the reader and stream only on the path that opened them.
            if (m_DemoFileSamples != 0)
            {
                stressReader.Close();
                fstream.Close();
            }
        }
    }
}
