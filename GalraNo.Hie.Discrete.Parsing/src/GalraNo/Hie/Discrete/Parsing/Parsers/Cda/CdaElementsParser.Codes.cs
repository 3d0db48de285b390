/*
 * Reads one dynamic CDA code element into a CodedValue on the given entity, then recurses into its
 * translations so that every nested code lands in the same list. A value is added only when both
 * code system and code are non-empty. Its Name comes from displayName, or else from the section's
 * narrative text found through the originalText reference.
 */
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    // ReSharper disable once InconsistentNaming
    internal abstract partial class CdaElementsParser
    {
        #region GetCodes

        /// <summary>
        /// The section is used only for the narrative lookup, so without it a code lacking
        /// displayName gets no Name from this method.
        /// </summary>
        protected void GetCodes(dynamic cdaCode, ImportableCodableEntity codableEntity, POCD_MT000040_Section section = null)
        {
            Logger.Trace("GetCodes");
            // Empty strings rather than null let the length test below run even when an attribute
            // is missing or its Value is null.
            var codeSystem = string.Empty;
            var code = string.Empty;

            if (cdaCode.HascodeSystem())
            {
                Logger.Trace("HascodeSystem");
                codeSystem = cdaCode.codeSystem.Value ?? "";
            }
            if (cdaCode.Hascode())
            {
                Logger.Trace("Hascode");
                code = cdaCode.code.Value ?? "";
            }

            // The product is non-zero only when both lengths are; lengths 5 and 0 give 0, so that
            // code is skipped, though its translations are still read.
            if (codeSystem.Length * code.Length > 0) //let's go
            {
                // The list is created lazily, so it stays null unless some code or translation
                // qualifies.
                if (codableEntity.CodedValues == null)
                    codableEntity.CodedValues = new List<CodedValue>();

                // Translations go through this same path, so they are also marked IsOriginal true.
                var codedValue = new CodedValue
                {
                    Code = code,
                    CodeSystem = codeSystem,
                    IsOriginal = true
                };

                if (cdaCode.HascodeSystemName())
                {
                    Logger.Trace("HascodeSystemName");
                    codedValue.CodeSystemName = cdaCode.codeSystemName.Value ?? "";
                }
                if (codedValue.Name.IsNullOrEmpty())
                {
                    if (cdaCode.HasdisplayName())
                    {
                        Logger.Trace("HasdisplayName");
                        codedValue.Name = cdaCode.displayName.Value ?? "";
                    }
                    else if (section != null && cdaCode.HasoriginalText() && cdaCode.originalText.Hasreference() && cdaCode.originalText.reference.Hasvalue2() && !string.IsNullOrEmpty(cdaCode.originalText.reference.value2.Value))
                    {
                        // The reference value is passed unchanged to GetValueByIdFromText, which
                        // resolves it against the section text.
                        Logger.Trace("originalText.reference.value2.Value.IsNullOrEmpty");
                        // relatedDoc, in this case, is basically in the table
                        /*
                         * <td ID="Allergy_4">Food</td>
                         * <td>Shellfish</td>
                         * relatedDoc found in original text -> table -> Allergy_4
                         * In the table it is defined below as Food
                         * <observation ID="Allergy_5" classCode="OBS" moodCode="EVN">
                         *   <templateId root="2.16.840.1.113883.10.20.1.31"/>
                         *   <templateId root="2.16.840.1.113883.10.20.1.28"/>
                         *   <code code="ASSERTION" codeSystem="2.16.840.1.113883.5.4"/>
                         *   <text>
                         *     <reference value="#Allergy_4"/>
                         *   </text>
                         */
                        codedValue.Name = GetValueByIdFromText(section, cdaCode.originalText.reference.value2.Value);
                    }
                }
                // The parent is added before its translations, so the list holds codes in
                // depth-first order.
                codableEntity.CodedValues.Add(codedValue);
            }

            // you have traversed all of the top level codes. This code also has translation codes
            foreach (CD translation in cdaCode.Mytranslations)
            {
                Logger.Trace("Translation. So Going Recursive");
                // The same entity and section are passed down, so nested translations append to
                // the one shared list.
                GetCodes(translation, codableEntity, section);
            }
        }
        #endregion
    }
}
