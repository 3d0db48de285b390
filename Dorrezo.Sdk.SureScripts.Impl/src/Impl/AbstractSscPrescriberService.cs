/*
 * Runs each public prescriber operation through one call pattern around an abstract hook that
 * subclasses implement: BeforeInvoke, then the hook, then AfterInvoke in a finally block so it
 * runs on every outcome. An SdkException gets its module name set and is rethrown as is. Any other
 * exception goes to HandleException, which may hand back the same exception, a replacement, or
 * null to swallow it. Two events, for incoming refill requests and incoming receipts, are raised
 * only through the internal OnIncoming methods.
 */
using System;
using System.Xml.XPath;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.Runtime.Services.Net;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts;

namespace Dorrezo.Sdk.SureScripts.Impl
{
    public abstract partial class AbstractSscPrescriberService : SscModuleService
        , IPrescriberService
    {
        public Receipt SendPrescription(Prescription prescription)
        {
            Receipt result = null;

            try
            {
                BeforeInvoke();
                // The subclass does the actual send here, after BeforeInvoke has run.
                result = InvokeSendPrescription(prescription);
            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                // When HandleException returns null, nothing is rethrown and the method falls
                // through to return the still-null result.
                Exception handledException = HandleException(ex);
                if (handledException != null)
                {
                    SetModuleName(handledException as SdkException);
                    if (handledException == ex)
                    {
                        // A bare throw keeps the original stack trace when HandleException hands
                        // back the same exception.
                        throw;
                    }
                    else
                    {
                        // A replacement exception is thrown in place of the original and starts a
                        // new stack trace.
                        throw handledException;
                    }
                }
            }
            finally
            {
                AfterInvoke();
            }

            // The result is null whenever an exception was swallowed.
            return result;
        }

        /// <summary>
        /// Follows the same BeforeInvoke, hook, AfterInvoke and exception routing as
        /// SendPrescription.
        /// </summary>
        public Receipt SendRefillResponse(RefillResponse refillResponse)
        {
            Receipt result = null;

            try
            {
                BeforeInvoke();

                result = InvokeSendRefillResponse(refillResponse);
            }
            catch (SdkException ex)
            {
                SetModuleName(ex);
                throw;
            }
            catch (Exception ex)
            {
                Exception handledException = HandleException(ex);
                if (handledException != null)
                {
                    SetModuleName(handledException as SdkException);
                    if (handledException == ex)
                    {
                        throw;
                    }
                    else
                    {
                        throw handledException;
                    }
                }
            }
            finally
            {
                AfterInvoke();
            }

            return result;
        }

        /// <summary>
        /// Subclasses perform the transport call here; callers reach it only through
        /// SendPrescription.
        /// </summary>
        protected abstract Receipt InvokeSendPrescription(Prescription prescription);

        protected abstract Receipt InvokeSendRefillResponse(RefillResponse refillResponse);

        private event EventHandler<RefillRequestEventArgs> _IncomingRefillRequest;
        public event EventHandler<RefillRequestEventArgs> IncomingRefillRequest
        {
            add { _IncomingRefillRequest += value; }
            remove { _IncomingRefillRequest -= value; }
        }
        internal void OnIncomingRefillRequest(RefillRequestEventArgs e)
        {
            // The delegate is copied first, so a subscriber removed between the null check and the
            // call cannot cause a null invocation.
            EventHandler<RefillRequestEventArgs> handler = _IncomingRefillRequest;
            if (handler != null)
            {
                handler(this, e);
            }
        }

        private event EventHandler<ReceiptEventArgs> _IncomingReceipt;
        public event EventHandler<ReceiptEventArgs> IncomingReceipt
        {
            add { _IncomingReceipt += value; }
            remove { _IncomingReceipt -= value; }
        }
        internal void OnIncomingReceipt(ReceiptEventArgs e)
        {
            // Same local copy as the refill request event, for the same reason.
            EventHandler<ReceiptEventArgs> handler = _IncomingReceipt;
            if (handler != null)
            {
                handler(this, e);
            }
        }
    }
}
