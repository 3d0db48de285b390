using GalraNo.Interfaces.Common;
using Xunit;

namespace GalraNo.Interfaces.NgEpmWrapper.Tests
{
    // The wrapper hands an interface's charge to the EPM business model (113), which reads and writes
    // through the EPM database object (170); that object's start calls Windows first, so here it never
    // opens and every call of the model fails. The tests take the wrapper's checks and the answer it
    // gives the interface when the model refuses a charge.
    public class PatientProcedureChargeTests
    {
        private static PatientProcedureCharge Charge()
        {
            var charge = new PatientProcedureCharge();
            charge.Initialize("Interface58UD2", "testuser", "pw");
            charge.EnterpriseId = "00001";
            charge.PracticeId = "0001";
            charge.PersonId = "6D1E2A57-2C6B-4E0B-9A55-0B6A2C0F1A01";
            charge.EncId = "6D1E2A57-2C6B-4E0B-9A55-0B6A2C0F1A02";
            charge.UniqId = "6D1E2A57-2C6B-4E0B-9A55-0B6A2C0F1A03";
            return charge;
        }

        // A delete names its charge by UniqId: without it nothing is sent to the model.
        [Fact]
        public void DeleteWithoutTheChargesIdSendsNothing()
        {
            var charge = Charge();
            charge.UniqId = "";
            Assert.Null(Record.Exception(() => charge.Delete()));
        }

        // A delete the model does not carry out comes back to the interface as an acknowledgement
        // error naming the call and its return code.
        [Fact]
        public void DeleteTheModelRefusesIsAnAckError()
        {
            var ex = Assert.Throws<AckErrorException>(() => Charge().Delete());
            Assert.Contains("ProcessEPMEMRProcedure", ex.Message);
        }
    }
}
