/*
 * Shows the patient savings and education documents attached to a list of medications and sends
 * them all straight to a printer. On load, each medication's documents become grid rows, with the
 * document kept in the row's Tag. Print All reads those Tags back and writes each document's raw
 * bytes to the chosen printer. When SendConfirmation is set, it also reports the print through
 * ECouponManager. Closing asks for confirmation until a Print All pass finishes, which is tracked
 * in _confirmRequired.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using GalraNo.Util;
using GalraNo.Dialogs;
using GalraNo.Controls.Grids;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.ExternalReferences;
using Utility = GalraNo.Erx.Utility;
namespace GalraNo.EMR.Dialogs.ERx
{
    public partial class PrintableDocumentsForm : Form
    {
        /// <summary>
        /// Starts true, so closing by any route asks for confirmation. Only a completed Print All
        /// clears it.
        /// </summary>
        private bool _confirmRequired = true;

        public PrintableDocumentsForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Only this constructor turns on SendConfirmation and loads the saved printer. The
        /// parameterless one leaves both unset.
        /// </summary>
        public PrintableDocumentsForm(List<MedicationData> meds)
            : this()
        {
            Medications = meds;
            SendConfirmation = true;
            GetUserSettings();
        }

        public List<MedicationData> Medications
        {
            get;
            set;
        }

        public string DefaultPrinterName
        {
            get;
            set;
        }

        public string DefaultPrinterTray
        {
            get;
            set;
        }

        public bool SendConfirmation
        {
            get;
            set;
        }

        private void PrintableDocumentsForm_Load(object sender, EventArgs e)
        {
            // With no medications, the grid keeps the Data assigned in InitializeComponent.
            if (Medications == null)
            {
                return;
            }
            // Medications with null PrintableDocuments are skipped. Each document gets its own
            // row, using image 0 when its type is "eCopay" and image 1 otherwise.
            var data = Medications
                .Where(med => med.PrintableDocuments != null)
                .SelectMany(med => med.PrintableDocuments, (med, doc) => new NG_OLDataGridViewData()
                {
                    Title = doc.DocumentType,
                    Description = med.SearchedMedName,
                    Description2 = doc.DocumentName,
                    Tag = doc,
                    Image = (doc.DocumentType == "eCopay" ? imageList1.Images[0] : imageList1.Images[1])
                })
                .ToList();

            nG_OLDataGridView.Data = data.ToArray();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnPrintAll_Click(object sender, EventArgs e)
        {
            try
            {
                string printerName = null;
                // The print dialog appears only when no default printer was loaded. Cancelling it
                // returns without printing or closing, and the close prompt stays armed.
                if (string.IsNullOrEmpty(DefaultPrinterName))
                {
                    PrintDialog Printdlg = new PrintDialog() { AllowSomePages = true, ShowHelp = true, Document = new PrintDocument() };
                    if (DialogResult.OK != Printdlg.ShowDialog())
                    {
                        return;
                    }

                    printerName = Printdlg.PrinterSettings.PrinterName;
                }
                else
                {
                    printerName = DefaultPrinterName;
                }

                if (string.IsNullOrEmpty(printerName))
                {
                    throw new Exception("Printer Name is not specified");
                }

                foreach (NG_OLDataGridViewData data in nG_OLDataGridView.Data)
                {
                    if (data.Tag != null)
                    {
                        PrintableDocument doc = data.Tag as PrintableDocument;
                        // Rows whose Tag is not a PrintableDocument, or whose image is null or
                        // empty, are skipped silently.
                        if (doc != null && doc.DocumentImage != null && doc.DocumentImage.Length > 0)
                        {
                            // Allocate unmanaged memory to hold the print job structure.
                            Int32 documentLength = Convert.ToInt32(doc.DocumentImage.Length);
                            // The bytes are copied into a CoTaskMem buffer because
                            // RawPrinterHelper takes a pointer and a length rather than the
                            // managed array.
                            IntPtr unmanagedDocument = Marshal.AllocCoTaskMem(documentLength);

                            // Copy the managed byte array To unmanaged memory.
                            Marshal.Copy(doc.DocumentImage, 0, unmanagedDocument, documentLength);

                            RawPrinterHelper.SendBytesToPrinter(printerName, unmanagedDocument, documentLength);

                            // Free the unmanaged print job memory
                            Marshal.FreeCoTaskMem(unmanagedDocument);

                            // A confirmation is sent for each printed document unless its type
                            // matches the ECOUPON_WITHOUT_ENROLLMENT name.
                            if (SendConfirmation && doc.DocumentType != PatientSavingsProgramType.ECOUPON_WITHOUT_ENROLLMENT.ToString())
                            {
                                ECouponConfirmation confirmation = new ECouponConfirmation()
                                {
                                    TransactionId = doc.TransactionId,
                                    ProgramId = doc.ProgramId
                                };
                                ECouponManager manager = new ECouponManager();
                                manager.SendPrintConfirmation(confirmation);
                            }

                        }
                    }
                }
                // Cleared before Close so that FormClosing lets the form shut without prompting.
                _confirmRequired = false;
                Close();

            }
            catch (Exception ex)
            {
                // Any exception, including a missing printer name, is handed to CatchHandler, and
                // the form stays open.
                Utility.CatchHandler(ex, "btnPrintAll_Click()");
            }
        }

        private void GetUserSettings()
        {
            GalraNo.EMR.Data.UserPrefString userPref = new GalraNo.EMR.Data.UserPrefString("MED_PSP_PRINTER", false);
            // DefaultPrinterName is set only when the preference loads and is non-empty. Otherwise
            // it stays unset and Print All asks for a printer.
            if (userPref.Load() && !string.IsNullOrEmpty(userPref.Value))
            {
                this.DefaultPrinterName = userPref.Value;
            }
        }


        private void PrintableDocumentsForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!ConfirmClose())
            {
                e.Cancel = true;
            }
        }

        private bool ConfirmClose()
        {

            // Choosing No in the prompt returns false, and FormClosing then cancels the close.
            if (!_confirmRequired)
            {
                return true;
            }

            DialogResult result = MessageBox.Show("Patient savings materials will not be printed for the patient. Are you sure you want to close?", "Patient Savings Summary", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
            return result == DialogResult.Yes;
        }
    }
}
