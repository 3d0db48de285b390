using System;
using System.IO;
using System.Threading;
using System.Diagnostics;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Records every incoming sample to a binary file through two fixed buffers. The caller fills
    /// one buffer while a background thread writes the other, so disk writes never run on the
    /// sample thread.
    /// </summary>
    internal class FullDisclosureFile:ThdBase
    {
        /// <summary>
        /// Samples per buffer. Each sample is written to disk only after 5000 more have arrived on
        /// its buffer, or when the thread ends.
        /// </summary>
        private const int WRITE_BUFFER_SIZE = 5000;

        private string m_strFullDisclosureFile;
        private System.IO.FileStream m_FileStream;
        private System.IO.BinaryWriter m_BinaryWriter;
        /// <summary>
        /// Counts samples that reached the writer. It is zero only if nothing was written, and then
        /// the file is deleted on close.
        /// </summary>
        private int m_SamplesWritten;

        //here for writing buffer
        private EcgSample[] m_Buffer1;
        private int m_Buffer1Idx;
        private EcgSample[] m_Buffer2;
        private int m_Buffer2Idx;
        private int m_CurrentWriteBufferIdx;
        /// <summary>
        /// -1 means no full buffer is waiting, 0 or 1 names the buffer the thread should write. It
        /// is read and set only through BufferReadyIdx under the lock.
        /// </summary>
        private int m_FullBufferIdx = -1;			//making synchronizeable

        //---------------------------------------------------------------------
        public FullDisclosureFile()
        {
            //no file to write to - NULL constructor
        }  //NULL constructor

        //---------------------------------------------------------------------
        public FullDisclosureFile(string strFullDisclosureFile)
        {
            //save the file name and open it up for writing
            m_strFullDisclosureFile = strFullDisclosureFile;
            // A null name leaves the writer null, so every later write and close returns at once.
            if (m_strFullDisclosureFile != null)
            {
                //if the file already exists then delete it
                if (File.Exists(m_strFullDisclosureFile))
                {
                    // Any file from an earlier run is removed first. If this delete throws, the
                    // exception reaches the caller, because it sits outside the try.
                    File.Delete(m_strFullDisclosureFile);
                } //if file already exists then delete it

                // On any failure to open, the writer stays null and the recorder runs as a no-op.
                // The buffers and thread exist only when the file opened.
                try
                {
                    //try to open the file for writing
                    m_FileStream = new System.IO.FileStream(m_strFullDisclosureFile, System.IO.FileMode.Create, System.IO.FileAccess.Write);
                    m_BinaryWriter = new System.IO.BinaryWriter(m_FileStream);

                    //create the write buffers and start the thread
                    m_Buffer1 = new EcgSample[WRITE_BUFFER_SIZE];
                    m_Buffer2 = new EcgSample[WRITE_BUFFER_SIZE];

                    //start the file write thread
                    CreateAndStartThread(ThreadPriority.Normal,
                                         new Thread(new ThreadStart(ThreadLoop)));

                }
                catch (Exception e)
                {
                    //unable to open the file for writing
                    m_FileStream = null;
                    m_BinaryWriter = null;
                    System.Diagnostics.Debug.WriteLine("Error: Unable to create full disclosure file: {0}: Reason = {1}.", m_strFullDisclosureFile, e.Message);
                } //try-catch file access error
            } //if have a file name
        } //FullDisclosureFile constructor

        //---------------------------------------------------------------------
        public void WriteEcgSample(EcgSample Sample)
        {
            //don't bother if no writer
            if (m_BinaryWriter == null)
            {
                // Nothing is buffered when the file could not be opened.
                return;
            }  //if no stream to write to

            // Only one caller thread may call this method. The indexes and the current-buffer flag
            // are not locked, and only the handoff below is.
            if (m_CurrentWriteBufferIdx == 0)
            {
                // Buffer 1 is current. When it holds 5000 samples it switches to buffer 2 and is
                // handed to the writer thread.
                m_Buffer1[m_Buffer1Idx++] = Sample;
                if (m_Buffer1Idx >= WRITE_BUFFER_SIZE)
                {
                    //buffer full - reset and notify writer thread 
                    m_Buffer1Idx = 0;

                    //swap the current buffer - new samples go to the other buffer
                    m_CurrentWriteBufferIdx = 1;

                    //notify the thread there is a buffer to write
                    BufferReadyIdx = 0;
                }  //if buffer full
            }  //if first buffer is the current write buffer
            else
            {
                // Buffer 2 mirrors the buffer 1 branch. It is handed off with index 1.
                m_Buffer2[m_Buffer2Idx++] = Sample;
                if (m_Buffer2Idx >= WRITE_BUFFER_SIZE)
                {
                    //buffer full - reset and notify writer thread
                    m_Buffer2Idx = 0;

                    //swap the current buffer - new samples go to the other buffer
                    m_CurrentWriteBufferIdx = 0;

                    //notify the write thread there is a buffer to write
                    BufferReadyIdx = 1;
                } //if buffer full
            } //if want to write to buffer 2
        } //WriteEcgSample

        //---------------------------------------------------------------------
        private void WriteBufferToFile(EcgSample[] EcgArray, int Length)
        {
            //don't bother if no stream to write to
            if (m_BinaryWriter == null)
            {
                return;
            }  //if no stream writer

            // Each sample is written as nine fields in this fixed order, eight leads and then
            // StatBits. A file reader must read them in the same order.
            for (int i = 0; i < Length; i++)
            {
                try
                {
                    m_BinaryWriter.Write(EcgArray[i].I);
                    m_BinaryWriter.Write(EcgArray[i].II);
                    m_BinaryWriter.Write(EcgArray[i].V1);
                    m_BinaryWriter.Write(EcgArray[i].V2);
                    m_BinaryWriter.Write(EcgArray[i].V3);
                    m_BinaryWriter.Write(EcgArray[i].V4);
                    m_BinaryWriter.Write(EcgArray[i].V5);
                    m_BinaryWriter.Write(EcgArray[i].V6);
                    m_BinaryWriter.Write(EcgArray[i].StatBits);

                    //keep track of how many samples written
                    m_SamplesWritten++;
                }
                catch (System.IO.IOException e)
                {
                    // After an IOException the file is closed and the writer set to null, so later
                    // buffers are dropped and nothing more is written.
                    try
                    {
                        //close the stream
                        m_BinaryWriter.Close();
                        m_FileStream.Close();
                        m_BinaryWriter = null;
                        m_FileStream = null;
                    }
                    finally
                    {
                        System.Diagnostics.Debug.WriteLine("Error: Unable to write to the full disclosure file. Reason: {0}", e.Message);
                        //this code will force the exit of the writing loop
                        i = Length;
                    } //try-finally close and stop writing
                }  //try-catch - writing to file
            } //for writing every sample
        }  //WriteBufferToFile

        //---------------------------------------------------------------------
        private void StopWritingAndClose()
        {
            //dont bother if no stream to write to
            if (m_BinaryWriter == null)
            {
                return;
            }  //if no stream writer
            else
            {
                //close the stream writer
                m_BinaryWriter.Close();
                m_FileStream.Close();

                // A file with no samples is deleted. If samples were written, the references are
                // kept, but the streams are already closed.
                if (m_SamplesWritten == 0)
                {
                    //delete the file - no samples in the file
                    try
                    {
                        //delete the file 
                        if (File.Exists(m_strFullDisclosureFile))
                        {
                            File.Delete(m_strFullDisclosureFile);
                        } //if the file already exists then delete it
                    }
                    catch (Exception e)
                    {
                        //can't delete the file
                        System.Diagnostics.Debug.WriteLine("Unable to delete empty full disclosure file: {0}, Reason: {1}", m_strFullDisclosureFile, e.Message);
                    } //try-catch - delete the file

                    //reset the writer
                    m_BinaryWriter = null;
                    m_FileStream = null;
                } //if no samples in file
            } //if no stream writer
        } //StopWritingAndClose

        //---------------------------------------------------------------------
        private int BufferReadyIdx 
        {
            get 
            {
                // The lock makes the handoff index visible across threads. The sample thread sets
                // it and the writer thread reads and clears it.
                lock (thisLock)
                {
                    int Idx = m_FullBufferIdx;

                    return Idx;
                }  //thread-safe lock
            } //get property

            set 
            {
                lock (thisLock)
                {
                    m_FullBufferIdx = value;
                }  //thread-safe lock
            } //set property
        } //BufferReadyIdx property

        //---------------------------------------------------------------------
        private EcgSample[] GetEcgBuffer(int BufferIdx)
        {
            //return array based on the parameter
            if (BufferIdx == 0)
            {
                return m_Buffer1;
            }  
            else
            {
                // Any index other than 0 selects buffer 2.
                return m_Buffer2;
            }  
        }  //GetEcgBuffer

        //********************************************************************

        //thread stuff

        private void ThreadLoop()
        {
            // Polls every 200 ms. At the sample rate, this interval must stay well below the time
            // needed to fill one 5000-sample buffer.
            while (!base.IsEnding)
            {
                //get the index, which determines is there is a buffer to be written
                int iBufIdx = BufferReadyIdx;

                //if there is a buffer ready for writing, now's the time to write it
                if (iBufIdx != -1)
                {
                    //write the full buffer
                    WriteBufferToFile(GetEcgBuffer(iBufIdx), WRITE_BUFFER_SIZE);

                    //that's been written - index back to default
                    BufferReadyIdx = -1;
                } //if there's a buffer ready to write

                //sleep for a bit - then check for activity to do
                System.Threading.Thread.Sleep(200);
            } //while thread not ending

            //Thread is ending:  write out the last samples left in the current buffer
            if (m_BinaryWriter != null)
            {
                //write any full buffer still waiting to be written
                int iPendingIdx = BufferReadyIdx;
                if (iPendingIdx != -1)
                {
                    WriteBufferToFile(GetEcgBuffer(iPendingIdx), WRITE_BUFFER_SIZE);
                    BufferReadyIdx = -1;
                } //if a full buffer is pending

                //get the current buffer and how many samples left in it
                EcgSample[] theBuffer = GetEcgBuffer(m_CurrentWriteBufferIdx);
                int SamplesLeftInBuffer = 0;
                if (m_CurrentWriteBufferIdx == 0)
                {
                    SamplesLeftInBuffer = m_Buffer1Idx;
                }
                else
                {
                    SamplesLeftInBuffer = m_Buffer2Idx;
                } //if left in buffer

                //write it out
                if (SamplesLeftInBuffer > 0)
                {
                    WriteBufferToFile(theBuffer, SamplesLeftInBuffer);
                } //if anything to write out in buffer

                //close the file
                StopWritingAndClose();
            } //if not NULL constructor 
        } //ThreadLoop
    } //FullDisclosure
} //namespace
