using System;
using System.Globalization;
using System.IO;
using System.Threading;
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

        // A domain type of another model, whose metadata provider has a root of its own: its
        // Amount must lie between 0.5 and 1.5.
        private class Dose : IValidation
        {
            private readonly string root;
            public Dose(string root, int amount) { this.root = root; Amount = amount; }
            public int Amount { get; set; }
            public IMetaDataProvider MetaDataProvider { get { return new DoseMetaData(root); } }
        }

        private class DoseMetaData : IMetaDataProvider
        {
            private readonly string root;
            public DoseMetaData(string root) { this.root = root; }
            public InstanceIdentifier Identifier { get { return new InstanceIdentifier(root, "Dose"); } }
            public VocabularyIdentifier VocabularyIdentifier { get { return new DoseVocabulary(); } }
            public void Load(IRepositoryEditor editor)
            {
                editor.AddRepositoryResource(
                    "<metadata lastChangeDate=\"2024-01-01\"><type class=\"Dose\"><property name=\"Amount\"><constraints>" +
                    "<numericConstraint><range min=\"0.5\" max=\"1.5\" /></numericConstraint>" +
                    "</constraints></property></type></metadata>");
            }
        }

        private class DoseVocabulary : VocabularyIdentifier
        {
            public DoseVocabulary() : base("dose") { }
            public override void Load(IRepositoryEditor editor) { }
        }

        private IValidationService ValidationService()
        {
            var manager = new ServiceManager();
            var config = (IConfigurationService)manager.GetService(new ConfigurationServiceQualifier());
            config.SetProperty("sdk.repository.target.path", repository);
            return (IValidationService)manager.GetService(new ValidationServiceQualifier());
        }

        // One validation service validates a message and then a type whose metadata has another root.
        [Fact]
        public void ATypeWithAnotherMetadataRootIsValidatedAgainstItsOwnMetadata()
        {
            IValidationService validation = ValidationService();
            var prescription = new Prescription { PrescriberOrderNumber = "RX-1002", Patient = new Patient() };
            prescription.Patient.Gender = new CodedValue("F");
            Assert.True(validation.Validate(prescription).IsValid);

            ValidationResult result = validation.Validate(new Dose("dose-model", 2));

            Assert.Equal(ViolationType.NumericMaxValueExceeded, Assert.Single(result.Violations).Reason);
        }

        // The metadata's bounds are written with a decimal point, whatever the culture of the process.
        [Fact]
        public void ARangeBoundIsReadTheSameUnderACommaDecimalCulture()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                ValidationResult result = ValidationService().Validate(new Dose("dose-model-de", 2));

                Assert.Equal(ViolationType.NumericMaxValueExceeded, Assert.Single(result.Violations).Reason);
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }
    }
}
