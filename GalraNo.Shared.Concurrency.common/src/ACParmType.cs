/*
 * Numbers the parameter kinds of audit-library detail rows, whose parm_type text is parsed into
 * these members.
 */
namespace GalraNo.Shared.Concurrency.common
{
    /// <summary>
    /// Parameter types.
    /// </summary>
    public enum ACParmType
    {
        ngACMedDirSpl = 1,
        ngCRNAspl = 2,
        ngResidentSpl = 3,
        ngPayer = 4,
        ngCRNAStuSpl = 5,
        ngCRNAAssistSpl = 6
    }
}
