/*
 * Polls the queue table once a second for a stored response to one message and copies any coupon
 * images onto a medication. It blocks the calling thread for up to about a minute. Each call
 * builds its own ECouponManager, which initializes an LDMManager, and reads through that manager's
 * CheckResponse.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data;



namespace GalraNo.EMR.ExternalReferences
{
    public class ECouponWorker
    {
        /// <summary>
        /// Polls the database for a response from the external source
        /// </summary>
        /// <param name="messageId">Request message id</param>
        /// <param name="medData">Medication that receives any printable documents</param>
        /// <returns>ECouponResponse or null if no response is found</returns>
        public ECouponResponse GetECouponResponse(string messageId, MedicationData medData)
        {
            // Any exception, including one thrown by the ECouponManager constructor, is swallowed,
            // and the method returns null.
            try
            {
                ECouponManager couponManager = new ECouponManager();
                int sleepTime = 0;

                // sleepTime counts the seconds slept. With <= 60 the check runs 61 times, at
                // sleepTime 0 through 60, and then the method gives up and returns null.
                while (sleepTime <= 60)
                {
                    ECouponResponse response = couponManager.CheckResponse(messageId);
                    // A response with null Programs counts as not ready, so polling continues. A
                    // non-LDM response with programs is returned as it is, without changing
                    // medData.
                    if ((response != null) && (response.Programs != null))
                    {
                        if (response.Source == "LDM")
                        {
                            foreach (PatientSavingsProgram psp in response.Programs)
                            {
                                if ((psp.PrintableImage != null) && (psp.PrintableImage.Length > 0))
                                {
                                    medData.ECouponNote = psp.ProgramNotes;

                                    // Clear existing printable documents every time
                                    if (medData.PrintableDocuments == null)
                                        medData.PrintableDocuments = new List<PrintableDocument>();
                                    else
                                        medData.PrintableDocuments.Clear();

                                    // The list is cleared for each program that has an image, so
                                    // only the last such program's document and note remain. For
                                    // example, if programs B and C both carry images, medData ends
                                    // with only C's document and C's notes.
                                    var newDoc = new PrintableDocument()
                                    {
                                        DocumentImage = psp.PrintableImage,
                                        DocumentSouce = response.Source,
                                        DocumentType = psp.ProgramType.ToString(),
                                        DocumentName = psp.ProgramName,
                                        DocumentFormat = psp.ImageFormat,
                                        TransactionId = psp.ProgramId
                                    };

                                    medData.PrintableDocuments.Add(newDoc);
                                }
                            }
                        }

                        return response;
                    }
                    else
                    {
                        System.Threading.Thread.Sleep(1000);
                        sleepTime += 1;
                    }
                }
            }
            catch (InvalidOperationException) { /* do nothing */ }
            catch (Exception) { /* do nothing */ }

            return null;
        }
    }
}
