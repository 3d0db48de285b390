/*
 * Turns the header of a CDA clinical document into one DocumentHeader entity. Parse reads the id,
 * code, title, effective time, confidentiality code and language code from the CdaData held by the
 * base class. It copies each value only when the element is present and, for most of them, not
 * null-flavored. It then attaches the doc type list given to the constructor.
 */
namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    using System;
    using System.Collections.Generic;
    using Model;
    using Types.CDA_R2_NormativeWebEdition2005;

    internal class DocumentHeaderParser : CdaElementsParser
    {
        private readonly List<ImportableDocType> docTypes;

        public DocumentHeaderParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData)
            : base(cdaData)
        {
            // Failing here keeps ImportableDocTypes on the returned entity from being set to null.
            if (docTypes == null)
            {
                throw new ArgumentNullException("docTypes");
            }

            this.docTypes = docTypes;
        }

        internal override List<ImportableEntity> Parse()
        {
            var source = new DocumentHeader
            {
                InformationSource = GlobalInfoSource
            };

            // If ID Tag is present
            if (CdaData.Hasid() && !CdaData.id.HasnullFlavor() && CdaData.id.Hasroot() && !string.IsNullOrEmpty(CdaData.id.root.Value))
            {
                // Store its root attribute and if present store the extension attribute as well
                source.ExternalId = CdaData.id.root.Value;

                if (CdaData.id.Hasextension() && !string.IsNullOrEmpty(CdaData.id.extension.Value))
                {
                    // Root and extension are joined with a caret, so root "1.2.3" with extension
                    // "45" gives "1.2.3^45". If there is no root, the extension is ignored.
                    source.ExternalId = string.Format("{0}^{1}", source.ExternalId, CdaData.id.extension.Value);
                }
            }

            // If Code Tag is present
            if (CdaData.Hascode())
            {
                source.Code = new ImportableCodableEntity();
                // Unlike the other header fields, the code is read even when it carries a null
                // flavor. GetCodes from the base class fills the new entity.
                GetCodes(CdaData.code, source.Code);
            }

            // If Title Tag is present
            if (CdaData.Hastitle() && !CdaData.title.HasnullFlavor() && CdaData.title.Value != null && !string.IsNullOrEmpty(CdaData.title.Value.Value))
            {
                // Get its value
                source.Name = CdaData.title.Value.Value;
            }

            // If Effective time tag is present
            if (CdaData.HaseffectiveTime() && !CdaData.effectiveTime.HasnullFlavor() && CdaData.effectiveTime.Hasvalue2() && !string.IsNullOrEmpty(CdaData.effectiveTime.value2.Value))
            {
                // The ReturnIfNotParsed.Min option picks the fallback used when the text cannot be
                // read as a date.
                source.EffectiveTime = CdaData.effectiveTime.value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);
            }

            // If confidentiality code tag is present
            if (CdaData.HasconfidentialityCode() && !CdaData.confidentialityCode.HasnullFlavor())
            {
                source.ConfidentialityCodes = new ImportableCodableEntity();
                GetCodes(CdaData.confidentialityCode, source.ConfidentialityCodes);
            }

            // If language code tag is present
            if (CdaData.HaslanguageCode() && !CdaData.languageCode.HasnullFlavor() && CdaData.languageCode.Hascode() && !string.IsNullOrEmpty(CdaData.languageCode.code.Value))
            {
                source.LanguageCode = CdaData.languageCode.code.Value;
            }

            // The list given to the constructor is stored and shared by reference, not copied.
            source.ImportableDocTypes = docTypes;

            // Always exactly one entity, even when none of the header fields were found.
            return new List<ImportableEntity> { source };
        }
    }
}
