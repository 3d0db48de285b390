using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;
using ChartType = GalraNo.GaldaRel.Communications.AddToChartType;

namespace GalraNo.GaldaRel.Communications
{
    // The message screens send and chart a message by the chart choices of the screens (AddToChartType of
    // GalraNo.GaldaRel.Communications), and read a message with its attachments.
    public partial class GaldaRelCommunication
    {
        /// <summary>The message of an id; with its attachments where asked.</summary>
        public GaldaRelCommunication(ClientDatabaseConnection cdb, string communicationId, bool loadAttachments)
            : this(cdb, communicationId)
        {
            if (loadAttachments)
                Attachments = new GaldaRelCommAttachmentsCollection(cdb, this);
        }

        /// <summary>Sends the message now and records the chart choice (column chart_type), as SendAndChart does.</summary>
        public void SendAndChart(ClientDatabaseConnection cdb, NGWebObject currentUser, ChartType chart, object encounter, object document, bool notifyPatient)
        {
            SentWhen = DateTime.Now;
            Send(cdb, currentUser);
            cdb.ExecuteNonQuery("UPDATE nx_communication SET sent_when = @sent_when, chart_type = @chart_type WHERE row_id = @row_id",
                new SmartParam("@sent_when", SentWhen.Value), new SmartParam("@chart_type", (int)chart), new SmartParam("@row_id", Id));
            if (Attachments != null)
                foreach (GaldaRelCommAttachment attachment in Attachments)
                    attachment.Send(cdb, this);
            AddToChart(cdb, currentUser, chart);
        }

        /// <summary>
        /// Adds the message to its patient's chart: nothing for the choices that add nothing, else a new
        /// encounter of the patient (locked for the locked choices) holds it.
        /// </summary>
        public void AddToChart(ClientDatabaseConnection cdb, NGWebObject currentUser, ChartType chart)
        {
            switch (chart)
            {
                case ChartType.DoNotAdd:
                case ChartType.DoNotAddToEncounter:
                case ChartType.DoNotExport:
                case ChartType.Ask:
                case ChartType.Deferred:
                    return;
            }
            bool locked = chart == ChartType.NewLocked || chart == ChartType.NewEncounterLocked || chart == ChartType.AddToLocked;
            string encounterId = PatientChart.NewEncounter(cdb, currentUser, SenderID, null, null, locked);
            PatientChart.AddItem(cdb, currentUser, encounterId, SenderID, PatientChart.MessageItemType, Id, Subject + Environment.NewLine + Body);
        }
    }
}
