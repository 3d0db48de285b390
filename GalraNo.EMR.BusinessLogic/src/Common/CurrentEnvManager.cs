/*
 * Exposes session values from the static CurrentEnv cache as read-only instance properties:
 * enterprise, practice, location, patient, provider, user and mode flags. Each getter reads
 * CurrentEnv at the moment of the call, so the values follow any change to the cache rather than
 * being captured when the manager is created.
 */
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data;
using GalraNo.EMR.Cache;

namespace GalraNo.EMR.BusinessLogic.Common
{
    public class CurrentEnvManager : BaseManager
    {
        public bool IsEnterpriseChart { get { return CurrentEnv.bEnterpriseChart; } }
        public string EnterpriseId { get { return CurrentEnv.enterprise_id; } }
        public string PracticeId { get { return CurrentEnv.practice_id; } }
        public string LocationId { get { return CurrentEnv.location_id; } }
        public string DiagnosisCodeLibId { get { return CurrentEnv.diagnosis_code_lib_id; } }
        public string PersonId { get { return CurrentEnv.person_id; } }
        public string ProviderId { get { return CurrentEnv.provider_id; } }
        public string UserId { get { return CurrentEnv.user_id; } }
        public string UserLoginId { get { return CurrentEnv.UserInfo.login_id; } }
        public bool CCHITEnabled { get { return CurrentEnv.bCCHIT; } }
        public bool EditMode { get { return CurrentEnv.bEditMode; } }
        public string PatientName { get { return CurrentEnv.PatientInfo.patient_name; } }
    }
}
