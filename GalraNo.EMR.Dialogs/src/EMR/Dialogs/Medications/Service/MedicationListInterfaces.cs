namespace GalraNo.EMR.Dialogs.Medications.Service
{
    /// <summary>
    /// SaveMedList, GetMedList and GetMedListWhoWhen switch on these members, so a new member does
    /// nothing there until a case is added.
    /// </summary>
    public enum MedListTypeEnum
    {
        Problem,
        Payer,
        PracticeInterface,
        // The names the list presenters give the same lists (the facility list is the practice interface list:
        // both may be searched with an empty phrase).
        DIAGNOSIS = Problem,
        PAYER = Payer,
        PRACTICE = PracticeInterface,
        FACILITY = PracticeInterface
    }

    public interface IMedicationList
    {
        IMedicationListOwner Owner { get; }

        void SaveList();
        void LoadList();

    }

    /// <summary>
    /// The entity a medication list belongs to: a payer, a practice or a diagnosis code.
    /// </summary>
    public interface IMedicationListOwner
    {
        string Id
        {
            get;
            set;
        }

        string Name
        {
            get;
            set;
        }

        string Description
        {
            get;
            set;
        }

    }
}
