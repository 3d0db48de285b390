using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data.DataAccess;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Data
{
    /// <summary>Hands the business managers their data access objects; a test or host may put in its own.</summary>
    public abstract class BaseDataAccessFactory
    {
        public abstract IDiagnosisDataAccess GetDiagnosisDataAccess();
        public abstract ISnomedDataAccess GetSnomedDataAccess();
        public abstract IProblemModuleDataAccess GetProblemModuleDataAccess();
        public abstract IDrugInteractionDataAccess GetDrugInteractionDataAccess();
        public abstract ILocationDataAccess GetLocationDataAccess();
        public abstract IUserDataAccess GetUserDataAccess();
    }

    /// <summary>The data access objects over the EMR database.</summary>
    public class DataAccessFactory : BaseDataAccessFactory
    {
        public override IDiagnosisDataAccess GetDiagnosisDataAccess() { return new DiagnosisDataAccess(); }
        public override ISnomedDataAccess GetSnomedDataAccess() { return new SnomedDataAccess(); }
        public override IProblemModuleDataAccess GetProblemModuleDataAccess() { return new ProblemModuleDataAccess(); }
        public override IDrugInteractionDataAccess GetDrugInteractionDataAccess() { return new DrugInteractionDataAccess(); }
        public override ILocationDataAccess GetLocationDataAccess() { return new LocationDataAccess(); }
        public override IUserDataAccess GetUserDataAccess() { return new UserDataAccess(); }
    }
}
