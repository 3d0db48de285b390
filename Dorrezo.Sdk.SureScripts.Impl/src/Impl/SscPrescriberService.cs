using System;
using System.Xml.XPath;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Data.Internal;
using Dorrezo.Sdk.SureScripts.Impl.Internal;
using Dorrezo.Sdk.SureScripts.Impl.Internal.Listener;

namespace Dorrezo.Sdk.SureScripts.Impl
{
   /// <summary>
   /// Class <c>SscPrescriberService</c> is the primary prescriber implementation. <see cref="Dorrezo.Sdk.SureScripts.Impl.AbstractSscPrescriberService"/>
   /// </summary>
   public class SscPrescriberService : AbstractSscPrescriberService
   {
      /// <summary>
      /// Initializes the instance
      /// </summary>
      public override void Init(ILscContext context)
      {
         base.Init(context);

         // The listener is looked up in the session scope, where the connect stored it; if none is registered,
         // no incoming refill requests or receipts reach this service.
         ISccEventListener listener = base.Context.Get(ContextScope.Session, Constants.SscEventListenerKey) as ISccEventListener;

         if (listener != null) {
            // The handler is attached on every Init call, so initializing the same instance twice
            // delivers each incoming message twice.
            listener.IncomingEvent += new EventHandler<SccEventListenerEventArgs>(evtl_IncomingEvent);
         }
      }

      /// <summary>
      /// Invokes the prescriber service's SendPrescription operation to SSC
      /// </summary>
      /// <param name="prescription">The prescription to send to the pharmacy</param>
      /// <returns>The SSC receipt</returns>
      protected override Receipt InvokeSendPrescription(Prescription prescription)
      {
         IXPathNavigable payload = this.Messaging.Serialization.MapPrescriberServiceSendPrescriptionMessage(this, prescription);

         // The "as" cast yields null rather than throwing when the reply is not a Receipt.
         return this.Messaging.SendMessage(payload) as Receipt;
      }

      /// <summary>
      /// Invokes the prescriber service's InvokeSendRefillResponse operation to SSC
      /// </summary>
      /// <param name="refillResponse">The RefillResponse to send to the pharmacy</param>
      /// <returns>The SSC receipt</returns>
      protected override Receipt InvokeSendRefillResponse(RefillResponse refillResponse)
      {
         if (refillResponse != null) {
            InternalTransportDetailInit init = new InternalTransportDetailInit();

            if (refillResponse.TransportDetail != null) {
               init.MessageId = refillResponse.TransportDetail.MessageId;
               init.RelatesToMessageId = refillResponse.TransportDetail.RelatesToMessageId;
            }

            // When the response carries no RelatesToMessageId of its own, it is taken from the
            // MessageId of the original refill request held in Subject.
            if (string.IsNullOrEmpty(init.RelatesToMessageId) && refillResponse.Subject != null && refillResponse.Subject.TransportDetail != null) {
               init.RelatesToMessageId = refillResponse.Subject.TransportDetail.MessageId;
            }

            // The transport detail is replaced only when at least one id is known; otherwise any
            // existing detail is left as it was.
            if (!string.IsNullOrEmpty(init.MessageId) || !string.IsNullOrEmpty(init.RelatesToMessageId)) {
               TransportDetail transDetail = new TransportDetail(init);
               refillResponse.TransportDetail = transDetail;
            }
         }

         // A null refillResponse still reaches the serializer; the block above only skips the id
         // handling.
         IXPathNavigable payload = this.Messaging.Serialization.MapPrescriberServiceSendRefillResponseMessage(this, refillResponse);

         return this.Messaging.SendMessage(payload) as Receipt;
      }

      private void evtl_IncomingEvent(object sender, SccEventListenerEventArgs e)
      {
         // Messages already handled by another subscriber, or with no payload, are ignored so that
         // only one handler sets the returned receipt.
         if (!e.Handled && e.Message != null) {
            RefillRequest refReq = e.Message as RefillRequest;
            Receipt rec = e.Message as Receipt;

            if (refReq != null) {
               RefillRequestEventArgs refReqEvent = new RefillRequestEventArgs();
               refReqEvent.RefillRequest = refReq;

               this.OnIncomingRefillRequest(refReqEvent);
               // Whatever receipt the refill request subscribers supply is passed back to the
               // connector, and that may be null.
               e.ReturnedReceipt = refReqEvent.ReturnReceipt;
               e.Handled = true;
            } else if (rec != null) {
               ReceiptEventArgs refEvent = new ReceiptEventArgs();
               refEvent.Receipt = rec;

               this.OnIncomingReceipt(refEvent);
               // For receipts the same object is handed back unless a subscriber replaces it on
               // the event args.
               e.ReturnedReceipt = refEvent.Receipt;
               e.Handled = true;
            }
         }
      }
   }
}
