// Stand-in for the ECG workstation's base type library (CcBase): a recorded test, its patient and its
// interpretations, and the patient and user classes, as the FileLink add-in (249) reads them.
using System;
using System.Collections.ObjectModel;

namespace CcBase
{
    /// <summary>Kinds of test; the module names (CCAbp, CCRecollect, CCSpiro) are the older names of three of them.</summary>
    public enum TestType
    {
        tt_Unknown,
        tt_Ecg,
        tt_XEcg,
        tt_Holter,
        tt_Abp,
        tt_Bp,
        tt_Spiro,
        tt_Spo2,
        tt_Recollect_Results,
        CCAbp = tt_Abp,
        CCRecollect = tt_Recollect_Results,
        CCSpiro = tt_Spiro
    }

    /// <summary>A stored object of the workstation database, known by its id.</summary>
    public interface IPersistent2
    {
        string GetIdAsString();
    }

    public interface IPatient
    {
        string Number { get; }
    }

    public class PatientClass : IPatient
    {
        public string Number { get; set; }
        public string Last { get; set; }
        public string First { get; set; }
    }

    public class UserClass
    {
        public string Name { get; set; }
    }

    public class Interpretation
    {
        public DateTime DateTime { get; set; }
    }

    public class Interpretations : Collection<Interpretation>
    {
    }

    public interface ITest
    {
        IPatient Patient { get; }
        TestType TestType { get; }
        DateTime DateTime { get; }
        Interpretations Interpretations { get; }
        bool Confirmed();
    }
}
