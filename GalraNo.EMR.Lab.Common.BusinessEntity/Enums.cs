namespace GalraNo.EMR.Lab.Common.BusinessEntity
{
    /// <summary>Administrative sex (HL7 table 0001: F, M, O, U); NotSet where the message has none.</summary>
    public enum Sex
    {
        NotSet = 0,
        Female,
        Male,
        Other,
        Unknown
    }

    /// <summary>Marital status (HL7 table 0002).</summary>
    public enum MaritalStatus
    {
        Unknown = 0,
        Single,
        Married,
        Divorced,
        Widowed,
        Separated,
        DomesticPartner
    }

    /// <summary>Relationship of a next of kin to the patient.</summary>
    public enum Relationship
    {
        Unknown = 0,
        Mother,
        Father
    }
}
