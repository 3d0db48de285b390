/*
 * Sends a list of XPS documents to a print queue, but only after checking the queue's status
 * flags. SendXPSToPrinter stores the given MITAREXMisc in _misc before it calls
 * CheckPrinterStatus, which logs through that field, so this order must be kept. If any status
 * problem is found, nothing is printed and false is returned. Otherwise the fixed document
 * sequence of each non-null document is written with the queue's UserPrintTicket.
 */
using System.Collections.Generic;
using System.Printing;
using System.Text;
using System.Windows.Xps;
using System.Windows.Xps.Packaging;
using GalraNo.Epm.Components.Misc;

namespace GalraNo.Epm.Components.PrintDocuments
{
    internal sealed class NGPrint
    {
        /// <summary>
        /// Set on every SendXPSToPrinter call and read by CheckPrinterStatus, so it is null until
        /// the first send.
        /// </summary>
        private MITAREXMisc _misc;
        public bool SendXPSToPrinter(ref List<XpsDocument> Documents, PrintQueue ActivePrintQueue, MITAREXMisc MISC)
        {
            _misc = MISC;
            // we now verify that the printer is active before sending the documents
            
            bool rt = true;
            MISC.WriteToDebugLogFile("In NGPrint::SendToPrinter() checking printer status.");
            rt = CheckPrinterStatus(ActivePrintQueue);
            if (rt == true)
            {
                MISC.WriteToDebugLogFile("In NGPrint::SendToPrinter() check printer status passed.");
                foreach (XpsDocument xdoc in Documents)
                {
                    if (xdoc != null)
                    {
                        MISC.WriteToDebugLogFile("In NGPrint::SendToPrinter() printing document.");
                        // A new writer is created for each document, so each document reaches the
                        // queue through its own Write call.
                        XpsDocumentWriter dw = PrintQueue.CreateXpsDocumentWriter(ActivePrintQueue);
                        var XPSDocFixedSeqence = xdoc.GetFixedDocumentSequence();
                        if (XPSDocFixedSeqence != null)
                        {
                            // Documents that have no fixed document sequence are skipped without
                            // logging.
                            dw.Write(XPSDocFixedSeqence, ActivePrintQueue.UserPrintTicket);
                        }
                    }
                }
            }
            // An empty or all-null list still returns true when the status check passes, because
            // rt reflects only that check.
            return rt;
        }
        /// <summary>
        /// Returns false when any of thirteen PrintQueue status flags reports a problem, and logs
        /// one line per problem in check order. For example, a queue that is paused and also low on
        /// toner logs 'Is paused.' and then 'Is low on toner.', and returns false. Even a low-toner
        /// warning on its own blocks printing.
        /// </summary>
        private bool CheckPrinterStatus(PrintQueue printQueue)
        {
            bool rt = true;
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            
            PrintQueue pq = printQueue;

            if (pq.HasPaperProblem)
            {
                sb = sb.Append("Has a paper problem. \n");
            }
            
            if (pq.HasToner == false)
            {
                sb = sb.Append("Is out of toner. \n");
            }

            if (pq.IsDoorOpened)
            {
                sb = sb.Append("Has an open door. \n");
            }

            if (pq.IsInError)
            {
                sb = sb.Append("Is in an error state. \n");
            }

            if (pq.IsNotAvailable)
            {
                sb = sb.Append("Is not available. \n");
            }

            if (pq.IsOffline)
            {
                sb = sb.Append("Is off line. \n");
            }

            if (pq.IsOutOfMemory)
            {
                sb = sb.Append("Is out of memory. \n");
            }

            if (pq.IsOutOfPaper)
            {
                sb = sb.Append("Is out of paper. \n");
            }

            if (pq.IsOutputBinFull)
            {
                sb = sb.Append("Has a full output bin. \n");
            }

            if (pq.IsPaperJammed)
            {
                sb = sb.Append("Has a paper jam. \n");
            }

            if (pq.IsPaused)
            {
                sb = sb.Append("Is paused. \n");
            }

            if (pq.IsTonerLow)
            {
                sb = sb.Append("Is low on toner. \n");
            }

            if (pq.NeedUserIntervention)
            {
                sb = sb.Append("Needs user intervention. \n");
            }

            if (sb.Length > 0)
            {
                rt = false;
                // IsDebugMode is turned on just for this write and then set to false, whatever
                // value it had before.
                _misc.IsDebugMode = true;
                _misc.WriteToDebugLogFile(sb.ToString());
                _misc.IsDebugMode = false;
            }


            return rt;
        }
    }
}
