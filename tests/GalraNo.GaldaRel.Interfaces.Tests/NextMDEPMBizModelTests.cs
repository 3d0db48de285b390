using System;
using GalraNo.GaldaRel.Interop;
using GalraNo.NextMD.Interop;
using Xunit;

namespace GalraNo.GaldaRel.Interfaces.Tests
{
    // The EPM business-model wrapper (001, built as GalraNo.NextMD.Interfaces.dll, the file 095's NGBizModelProxy loads)
    // hands its settings and calls to 113's MITAREXBizModel, which works through the EPM database object (170); that
    // object's start calls Windows first, so here it never opens. The wrapper is created here directly: under Mono the
    // runner hangs unloading the proxy's application domain after the test.
    public class NextMDEPMBizModelTests
    {
        private static NextMDEPMBizModel Model()
        {
            return new NextMDEPMBizModel(RosettaInterfaceFactoryTests.Dsn, RosettaInterfaceFactoryTests.User, RosettaInterfaceFactoryTests.Password);
        }

        // A procedure without a practice is refused by the model's own check, before any database work.
        [Fact]
        public void ProcedureWithoutAPracticeIsRefusedByTheBusinessModel()
        {
            NextMDEPMBizModel model = Model();
            model.EnterpriseID = "00001";

            model.ProcessEPMEMRProcedure();

            Assert.StartsWith("No practice id was passed to the bizmodel", model.ErrorMessage);
        }

        // A payment for a practice goes on to the model's database start, which fails here: the model answers Fatal,
        // which the wrapper gives back as its own return code.
        [Fact]
        public void AccountPaymentStopsAtTheBusinessModelsDatabaseStart()
        {
            NextMDEPMBizModel model = Model();
            model.EnterpriseID = "00001";
            model.PracticeID = "0001";

            Assert.Equal(ReturnCodeConstants.mmReturnCodeFatal,
                model.CreateAccountPayment(Guid.NewGuid(), "A1", "CC", "4111111111111111", 10m));
        }
    }
}
