/*
 * Holds the printer selection as static state shared across the program: the print queue, its
 * print ticket, the chosen page range, and a flag set when the user confirms the print dialog.
 * InitActivePrinter points the selection at the local default queue. ShowPrinterDialog lets the
 * user change the selection and writes the chosen ticket back to the queue's UserPrintTicket.
 */
using System.Windows.Controls;
using System.Printing;
namespace GalraNo.Epm.Components.PrintDocuments.Preferences
{
    public class ActivePrinter
    {

        public static bool UseWindowsPrinterOnly
        {
            get;
            set;
        }
        public static PrintQueue NGPrintQueue
        {
            get;
            set;
        }

        // this is going to contain the print job settings. It MUST be initilized with the active printer.
        public static PrintTicket NGPrintTicket
        {
            get;
            set;
        }

        public static bool PrinterSettingsDirty
        {
            get;
            set;
        }

        public static PageRange NGPageRange
        {
            get;
            set;
        }

        public static string StandardDocumentGuid { get { return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"; } }

        public static void InitActivePrinter(string PrinterName = "")
        {
            NGPrintQueue = LocalPrintServer.GetDefaultPrintQueue();
            // The ticket is taken from the default queue's UserPrintTicket, so the queue and
            // ticket start in step.
            NGPrintTicket = NGPrintQueue.UserPrintTicket;
        }


        /// <summary>
        /// NGPrintQueue must already be set, for example by InitActivePrinter, because its tickets
        /// are read before the dialog opens. Returns true and sets PrinterSettingsDirty only when
        /// the user confirms; on cancel the queue is unchanged and the flag stays false.
        /// </summary>
        public static bool ShowPrinterDialog()
        {
            if (NGPrintTicket == null)
            {
                NGPrintTicket = NGPrintQueue.DefaultPrintTicket;
            }
            else
            {
                NGPrintTicket = NGPrintQueue.UserPrintTicket;   // reset the ngprintticket so we aren't so dependent on what we have done in the past.
            }

            bool rt = false;
            PrinterSettingsDirty = false;

            PrintDialog dialog = new PrintDialog();
            dialog.PrintQueue = NGPrintQueue;
            dialog.PrintTicket = NGPrintTicket;
            dialog.UserPageRangeEnabled = true;
            if (dialog.ShowDialog().Value)
            {
                NGPageRange = dialog.PageRange;
                // This reset happens after PageRange has been copied, so NGPageRange keeps the
                // user's range.
                dialog.PageRangeSelection = System.Windows.Controls.PageRangeSelection.AllPages;
                NGPrintQueue = dialog.PrintQueue;
                NGPrintTicket = dialog.PrintTicket;
                // Writing the ticket back to the queue means any code that prints with the queue's
                // UserPrintTicket, as NGPrint does, uses these settings.
                NGPrintQueue.UserPrintTicket = NGPrintTicket;
                PrinterSettingsDirty = true;
                rt = true;
            }
            return rt;
        }


        /// <summary>
        /// When UseWindowsPrinterOnly is set, the selection returns to the default queue and
        /// iDocTypeId is not consulted; otherwise the choice is left to PrinterPreferences.GetByID.
        /// </summary>
        public static void SetupDocumentForPrinter(int iDocTypeId, string sSpecificDocumentId = "")
        {
            if (UseWindowsPrinterOnly)
            {
                InitActivePrinter();
            }
            else
            {
                PrinterPreferences.GetByID(iDocTypeId, sSpecificDocumentId);
            }

        }


    }

}
