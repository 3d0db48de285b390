using System;
using System.IO;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.Runtime.Services.Validation;
using Dorrezo.Sdk.SureScripts.Data;
using Xunit;

namespace Dorrezo.Sdk.Tests
{
    // The validation job: the SDK's validation service loads the message type's metadata from its
    // metadata provider (SureScriptsCR.metadata), resolves the type's node and validates the message.
    public class MessageValidationTests : IDisposable
    {
        private readonly string repository = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "sdk-repository-" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            if (Directory.Exists(repository))
                Directory.Delete(repository, true);
        }

        [Fact]
        public void PrescriptionIsValidatedAgainstItsMetadata()
        {
            var manager = new ServiceManager();
            var config = (IConfigurationService)manager.GetService(new ConfigurationServiceQualifier());
            config.SetProperty("sdk.repository.target.path", repository);
            var validation = (IValidationService)manager.GetService(new ValidationServiceQualifier());

            var prescription = new Prescription { PrescriberOrderNumber = "RX-1002", Patient = new Patient() };
            prescription.Patient.Gender = new CodedValue("F");
            ValidationResult result = validation.Validate(prescription);

            Assert.True(result.IsValid);
            Assert.Empty(result.Violations);
            Assert.Equal("Prescription", Assert.Single(validation.ResolveMetaData(prescription)).Name);
        }
    }
}
