namespace GalraNo.EMR.Lab.Common.BusinessEntity.Orders
{
    /// <summary>Completion status of an administered vaccine (HL7 RXA-20: CP, RE, NA, PA).</summary>
    public enum OrderedVaccineStatus
    {
        Unknown = 0,
        Complete,
        Refused,
        NotAdministered,
        PartiallyAdministered
    }
}
