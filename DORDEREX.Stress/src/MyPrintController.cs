/*
 * Wraps each of the four print steps of StandardPrintController in a try/catch so a failing
 * printer does not throw out of the print job. On any exception the step sets Cancel on its event
 * arguments. It then shows the localized printer error text followed by the exception message.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Printing;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Summary description for MyPrintController.
    /// </summary>
    internal class MyPrintController : StandardPrintController  
    {
        public override void OnStartPrint(PrintDocument document, PrintEventArgs e)
        {
            try
            {
                base.OnStartPrint(document, e);
            }
            catch(Exception ex)
            {
                // Setting Cancel here stops the job before any page is printed.
                e.Cancel = true;
                GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
            }
        }

        public override Graphics OnStartPage(PrintDocument document, PrintPageEventArgs e)	
        {
            try
            {
                return base.OnStartPage(document, e);
            }
            catch(Exception ex)
            {
                e.Cancel = true;
                GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);

                // No page Graphics could be obtained, so null is returned together with the cancel
                // flag.
                return null;
            }
        }

        public override void OnEndPage(PrintDocument document, PrintPageEventArgs e)
        {
            try
            {
                base.OnEndPage(document, e);
            }
            catch(Exception ex)
            {
                e.Cancel = true;
                GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
            }

        }
        public override void OnEndPrint(PrintDocument document, PrintEventArgs e)	
        {
            
            try
            {
                base.OnEndPrint(document, e);
            }
            catch(Exception ex)
            {
                e.Cancel = true;
                GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
            }

        }

    }
}
