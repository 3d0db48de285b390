using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Managers
{
    /// <summary>Tells of one merge of persons sent to the portal.</summary>
    public delegate void ProcessingPersonMerge(MergedPatient patient);
}
