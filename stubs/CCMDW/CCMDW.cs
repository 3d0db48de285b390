// Stand-in for the ECG workstation's application type library (CCMDW): the running workstation with its
// tests and events.
using System;
using System.Collections.Generic;
using CcBase;

namespace CCMDW
{
    public delegate void _ApplicationEvents_OnNewTestEventHandler(ITest Test);
    public delegate void _ApplicationEvents_OnUpdateTestEventHandler(ITest Test);
    public delegate void _ApplicationEvents_OnNewInterpretationEventHandler(ITest Test);
    public delegate void _ApplicationEvents_OnSelectTestEventHandler(ITest Test);
    public delegate void _ApplicationEvents_OnSelectPatientEventHandler(IPatient Patient);
    public delegate void _ApplicationEvents_OnQuitEventHandler();

    /// <summary>The running workstation: the tests it holds, the one shown, the signed-in user.</summary>
    public class MDWClass
    {
        private readonly List<ITest> tests = new List<ITest>();
        private ITest current;

        public event _ApplicationEvents_OnNewTestEventHandler OnNewTest;
        public event _ApplicationEvents_OnUpdateTestEventHandler OnUpdateTest;
        public event _ApplicationEvents_OnNewInterpretationEventHandler OnNewInterpretation;
        public event _ApplicationEvents_OnSelectTestEventHandler OnSelectTest;
        public event _ApplicationEvents_OnSelectPatientEventHandler OnSelectPatient;
        public event _ApplicationEvents_OnQuitEventHandler OnQuit;

        public object CurrentUser { get; set; }

        public ITest CurrentTest()
        {
            return current;
        }

        public bool TestExists(string Test)
        {
            return Find(Test) != null;
        }

        public void SelectTest(string Test)
        {
            current = Find(Test);
            if (current != null && OnSelectTest != null) OnSelectTest(current);
        }

        /// <summary>Prints the shown test on the default printer.</summary>
        public void PrintSelectedFormats()
        {
            if (current != null)
            {
                RenbeTor.Printing.PrintManager.Print(((IPersistent2)current).GetIdAsString());
            }
        }

        public void Quit()
        {
            if (OnQuit != null) OnQuit();
        }

        private ITest Find(string Test)
        {
            return tests.Find(t => string.Equals(((IPersistent2)t).GetIdAsString(), Test, StringComparison.OrdinalIgnoreCase));
        }
    }
}
