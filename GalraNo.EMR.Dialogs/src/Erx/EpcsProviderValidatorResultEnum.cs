/*
 * Outcomes of EPCS provider validation. SUCCESS is 0, the default, and each other value names a
 * specific reason.
 */
namespace GalraNo.Erx
{
    public enum EpcsProviderValidatorResultEnum
    {
        SUCCESS,
        USER_NOT_LINKED_TO_PROVIDER,
        USER_PROVIDER_NOT_SELF,
        USER_PROVIDER_IS_NOT_PRESCRIBER,
        USER_PROVIDER_INVALID_DEA,
        PROVIDER_NO_EPCS_SERVICE_LEVEL,
        USER_PROVIDER_IS_INSTITUTIONAL_PRACTITIONER
    }
}
