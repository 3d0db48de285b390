using GalraNo.GaldaRel.Appointments;

namespace GalraNo.GaldaRel.Interop
{
    /// <summary>
    /// The EHR's order management (evaluation requests) as the portal screens reach it: where it is
    /// configured, appointment requests are evaluation requests handled there.
    /// </summary>
    public interface INGOMSProxy
    {
        bool IsConfigured { get; }

        /// <summary>The practice's evaluation requests as the appointment archive lists its items.</summary>
        EPMAppointment[] FetchEvaluationRequests(string emrPracticeId);

        /// <summary>A user's evaluation requests of the practice as appointment requests.</summary>
        GaldaRelAppointmentRequest[] FetchEvaluationRequests(string emrPracticeId, string userId);

        /// <summary>Opens an evaluation request in the order management.</summary>
        void HandleEvaluation(string emrPracticeId, string emrProviderId, string requestId, string userId);
    }
}
