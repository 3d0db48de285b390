namespace GalraNo.GaldaRel.Interop
{
    /// <summary>
    /// The practice management system's appointment search (a COM component of the host) as the portal
    /// screens drive it: the request's practice, patient, resources and preferred days and times; Go shows
    /// the search and gives the appointment booked (empty where none).
    /// </summary>
    public interface INGCEPMAppointment
    {
        string PracticeID { get; set; }
        string EnterpriseID { get; set; }
        int UserID { get; set; }
        string ResourceID { get; set; }
        string ClassID { get; set; }
        string LocationID { get; set; }
        string PersonID { get; set; }
        string EventID { get; set; }
        string SundayInd { get; set; }
        string MondayInd { get; set; }
        string TuesdayInd { get; set; }
        string WednesdayInd { get; set; }
        string ThursdayInd { get; set; }
        string FridayInd { get; set; }
        string SaturdayInd { get; set; }
        string NoDayPrefInd { get; set; }
        string StartDate { get; set; }
        string EndDate { get; set; }
        string StartTime { get; set; }
        string EndTime { get; set; }
        short Duration { get; set; }
        string Go();
    }
}
