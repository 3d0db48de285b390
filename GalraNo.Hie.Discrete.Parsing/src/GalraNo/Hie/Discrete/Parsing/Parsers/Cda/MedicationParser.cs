/*
 * Turns the medication section of a CDA clinical document into Medication entities for import.
 * Parse finds the section by the template ids listed for the configured document types. It gathers
 * the qualifying substance administrations and builds one Medication from each: name, codes,
 * effective dates or frequency, external id, route, dose and status. The private static helpers
 * each fill one part of the Medication they are given. Status comes from the dates for
 * CCDA_EXTENDED_USE documents and from a templated observation otherwise.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Parsers.Ids;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    /// <summary>
    /// Section parser for medications; the CDA document it reads is passed to the base class
    /// through the constructor.
    /// </summary>
    internal class MedicationParser : CdaSectionParser
    {
        /// <summary>
        /// Document types this parser was built for; they choose both the section template ids and
        /// which status logic Parse applies.
        /// </summary>
        protected readonly List<ImportableDocType> DocTypes;

        /// <summary>
        /// Cache behind LookupSectionTemplates; it stays null until the property is first read and
        /// then holds the built lookup.
        /// </summary>
        private System.Linq.Lookup<ImportableDocType, string[]> lookupSectionTemplates;

        /// <summary>
        /// The document types must be supplied; the CDA document goes straight to the base
        /// constructor.
        /// </summary>
        public MedicationParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData)
                : base(cdaData)
        {
            // A null list is rejected here so that Parse can call GetSectionTemplates and
            // DocTypes.Contains without checking for null.
            if (docTypes == null)
            {
                throw new ArgumentNullException("docTypes");
            }

            DocTypes = docTypes;
        }

        /// <summary>
        /// Returns an empty list when no section matches the templates or when no entry qualifies;
        /// otherwise it returns one Medication per kept substance administration, in document
        /// order.
        /// </summary>
        internal override List<ImportableEntity> Parse()
        {
            var entities = new List<ImportableEntity>();
            Logger.Info("Parsing Meds");

            // Template ids come from the configured document types, and the first matching section
            // in CdaData is the one parsed.
            var sectionTemplates = GetSectionTemplates(DocTypes);
            POCD_MT000040_Section medsSection = GetSectionByTemplate(CdaData, sectionTemplates);
            if (medsSection != null)
            {
                // Source is detected at three levels (document, section with informant check,
                // entry without it), and SelectSource picks among them for each medication.
                InformationSource sectionInfoSource = DetectSource(medsSection, checkInformant: true);

                //Get substance administrations
                IEnumerable<POCD_MT000040_SubstanceAdministration> substAdmins = GetSubstanceAdministrations(medsSection);

                // Each administration is skipped if it is negated, has no consumable or
                // manufactured product, yields an empty name, or has no id.
                foreach (POCD_MT000040_SubstanceAdministration anSubsAdm in substAdmins)
                {
                    //Check if substance administration has positive negation indicator
                    if (anSubsAdm.HasPositiveNegationIndicator())
                    {
                        Logger.Trace("Substance Administration with negation indicator true");
                        continue;
                    }

                    // Detected per entry, after the negation check, so negated entries cost no
                    // source detection.
                    InformationSource entryInformationSource = DetectSource(anSubsAdm, checkInformant: false);

                    //Get consumable
                    if (anSubsAdm.Hasconsumable())
                    {
                        Logger.Trace("Hasconsumable");

                        //Get manufacturedProduct
                        if (anSubsAdm.consumable.HasmanufacturedProduct())
                        {
                            Logger.Trace("HasmanufacturedProduct");

                            // Brand or coded name and generic name are taken before the empty-name
                            // check; only the first decides whether the entry is kept.
                            string medName = GetMedName(medsSection, anSubsAdm);
                            string genericMedName = GetGenericMedName(anSubsAdm);

                            // Skipping medications with null name.
                            if (!string.IsNullOrEmpty(medName))
                            {
                                // The medication is built before the id check, so an entry without
                                // an id is filled in part and then dropped at the continue below.
                                var med = new Medication
                                {
                                    Name = medName,
                                    GenericName = genericMedName,
                                    InformationSource = SelectSource(GlobalInfoSource, sectionInfoSource, entryInformationSource)
                                };
                                Logger.Trace(medName);

                                //Manufactured material codes
                                if (anSubsAdm.consumable.manufacturedProduct.HasmanufacturedMaterial())
                                {
                                    Logger.Trace("HasmanufacturedMaterial");
                                    if (anSubsAdm.consumable.manufacturedProduct.manufacturedMaterial.Hascode())
                                    {
                                        Logger.Trace("Hascode");
                                        CE materialCode = anSubsAdm.consumable.manufacturedProduct.manufacturedMaterial.code;
                                        // Material codes go onto the medication itself, with the
                                        // section passed along for the lookup.
                                        GetCodes(materialCode, med, medsSection);
                                    }
                                }

                                //Effective time
                                if (anSubsAdm.HaseffectiveTime())
                                {
                                    Logger.Trace("HaseffectiveTime");
                                    // Dates must be filled in before GetCCdaStatus runs further
                                    // down, because that status is computed only from DateStarted
                                    // and DateStopped.
                                    ManageEffectiveTimes(anSubsAdm, med);
                                }

                                //External Id
                                if (anSubsAdm.Hasid())
                                {
                                    Logger.Trace("Hasid");
                                    // The administration's id becomes the medication's external id
                                    // through GetId.
                                    II intId = anSubsAdm.id;
                                    GetId(intId, med);
                                }
                                else
                                {
                                    // Without an external id, continue skips the rest of the work
                                    // and the medication is never added to the result.
                                    Logger.Warning("Medication has no external ID so it can not be imported");
                                    continue;
                                }

                                //Route code
                                if (anSubsAdm.HasrouteCode())
                                {
                                    Logger.Trace("HasrouteCode");
                                    CE routeCode = anSubsAdm.routeCode;
                                    {
                                        // A fresh codable entity is made before GetCodes fills it,
                                        // so Route is only non-null when a route code exists.
                                        med.Route = new ImportableCodableEntity();
                                        GetCodes(routeCode, med.Route, medsSection);
                                    }
                                }

                                //Dosage
                                if (anSubsAdm.HasdoseQuantity())
                                {
                                    Logger.Trace("HasdoseQuantity");
                                    // Dose is filled only when a dose quantity exists; otherwise
                                    // Dose is left as the initializer set it.
                                    GedDoeseQty(anSubsAdm.doseQuantity, med);
                                }
                                // Extended-use documents derive status from the dates; all other
                                // types read it from a related observation with the given template
                                // id.
                                if (DocTypes.Contains(ImportableDocType.CCDA_EXTENDED_USE))
                                {
                                    GetCCdaStatus(med);
                                }
                                else
                                {
                                    // If no such observation is found, Status is left unassigned.
                                    var observation = GetObservationFromEntryRelationshipByTemplate(anSubsAdm.MyentryRelationships, "2.16.840.1.113883.10.20.1.47");
                                    if (observation != null)
                                    {
                                        Logger.Trace("ObservationFromEntryRelationship found");
                                        med.Status = new ImportableCodableEntity();
                                        //Get observation
                                        GetCodableObservation(observation, medsSection, med.Status);
                                    }
                                }
                                // Reached only by administrations that passed every check above.
                                entities.Add(med);
                            }
                        }
                    }
                }
            }

            return entities;
        }

        /// <summary>
        /// Sets a status with only a name (Active, Pending or Inactive) from the dates and the
        /// current local time, and leaves Status alone when neither date is set or when DateStopped
        /// is earlier than DateStarted.
        /// </summary>
        private static void GetCCdaStatus(Medication med)
        {
            // Both dates known and in order: for example started yesterday and stopping tomorrow
            // gives Active, both in the past gives Inactive, and a start still ahead gives
            // Pending.
            if (med.DateStarted != null && med.DateStopped != null &&
                med.DateStopped >= med.DateStarted)
            {
                med.Status = new ImportableCodableEntity
                {
                    CodedValues = new List<CodedValue>
                    {
                        new CodedValue
                        {
                            // A stop date exactly equal to now counts as not after now, so that
                            // case gives Inactive.
                            Name = (med.DateStarted <= DateTime.Now && med.DateStopped > DateTime.Now)
                                ? "Active"
                                : ((med.DateStarted > DateTime.Now) ? "Pending" : "Inactive")
                        }
                    }
                };
            }
            else if (med.DateStarted != null && med.DateStopped == null)
            {
                // Only a start date: open ended, so Active once started and Pending before then.
                med.Status = new ImportableCodableEntity
                {
                    CodedValues = new List<CodedValue>
                    {
                        new CodedValue
                        {
                            Name = med.DateStarted <= DateTime.Now ? "Active" : "Pending"
                        }
                    }
                };
            }
            else if (med.DateStarted == null && med.DateStopped != null)
            {
                // Only a stop date: Active while the stop is still ahead, Inactive once it has
                // passed.
                med.Status = new ImportableCodableEntity
                {
                    CodedValues = new List<CodedValue>
                    {
                        new CodedValue
                        {
                            Name = med.DateStopped > DateTime.Now ? "Active" : "Inactive"
                        }
                    }
                };
            }
        }

        /// <summary>
        /// Collects SBADM-class administrations that have a consumable; a null class code value
        /// counts as empty and is excluded.
        /// </summary>
        private static IEnumerable<POCD_MT000040_SubstanceAdministration> GetSubstanceAdministrations(POCD_MT000040_Section medsSection)
        {
            //Get substance administrations directly related to the entry
            List<POCD_MT000040_SubstanceAdministration> subsAdms =
                medsSection.Myentrys
                    .Cast<POCD_MT000040_Entry>()
                    .SelectMany(entry => entry.MysubstanceAdministrations.Cast<POCD_MT000040_SubstanceAdministration>()
                                            .Where(subsAdm => subsAdm.HasclassCode())
                                            .Where(subsAdm => (subsAdm.classCode.Value ?? "").Equals("SBADM"))
                                            .Where(subsAdm => subsAdm.Hasconsumable())
                                       )
                    .ToList();

            // The nested search runs only when no entry holds a qualifying administration
            // directly, so if one entry has a direct one, administrations under acts are ignored.
            if (!subsAdms.Any())
            {
                //Get substance administrations act-related
                foreach (POCD_MT000040_Entry entry in medsSection.Myentrys)
                {
                    foreach (POCD_MT000040_Act act in entry.Myacts)
                    {
                        // AddRange enumerates the filtered sequence at once, so the deferred Where
                        // runs here and not later.
                        foreach (POCD_MT000040_EntryRelationship eR in act.MyentryRelationships)
                        {
                            // The substance administrations under every entry relationship of
                            // every act in every entry are collected.
                            subsAdms.AddRange(eR.MysubstanceAdministrations
                                     .Cast<POCD_MT000040_SubstanceAdministration>()
                                     .ToList()
                                     .Where(subsAdm =>
                                     {
                                         // Same three checks as the direct search: a class code
                                         // present, equal to SBADM, and a consumable present.
                                         if (subsAdm.HasclassCode())
                                         {
                                             if ((subsAdm.classCode.Value ?? "").Equals("SBADM"))
                                             {
                                                 return subsAdm.Hasconsumable();
                                             }
                                         }
                                         return false;
                                     }));
                        }
                    }
                }
            }
            return subsAdms;
        }

        /// <summary>
        /// Checks the interval's parts in order: low and high together, then low alone, high alone,
        /// center, and finally the interval's own value; only the first match is used.
        /// </summary>
        private static void GedDoeseQty(IVL_PQ qtyInterval, Medication med)
        {
            // Low must run before high, because GetLowDoseQty replaces Dose with a new MedAmount
            // while GetHighDoseQty keeps an existing one; so for low 1 and high 2 both values end
            // up on the same Dose.
            if (qtyInterval.Haslow() && qtyInterval.Hashigh())
            {
                Logger.Trace("Haslow && Hashigh");
                GetLowDoseQty(qtyInterval.low, med);
                GetHighDoseQty(qtyInterval.high, med);
            }
            else if (qtyInterval.Haslow())
            {
                Logger.Trace("Haslow");
                GetLowDoseQty(qtyInterval.low, med);
            }
            else if (qtyInterval.Hashigh())
            {
                Logger.Trace("Hashigh");
                GetHighDoseQty(qtyInterval.high, med);
            }
            else if (qtyInterval.Hascenter())
            {
                Logger.Trace("Hascenter");
                // Center is read only when neither bound is present.
                GetAverageDoseQty(qtyInterval.center, med);
            }
            else if (qtyInterval.Hasvalue2())
            {
                Logger.Trace("Hasvalue2");
                // The plain value fills AmountValue, and its unit is attached only if the value
                // itself is non-empty.
                if (!string.IsNullOrEmpty(qtyInterval.value2.Value))
                {
                    med.Dose = new MedAmount
                    {
                        AmountValue = new ValueWithUnit
                        {
                            Value = qtyInterval.value2.Value
                        }
                    };

                    if (qtyInterval.Hasunit() && !string.IsNullOrEmpty(qtyInterval.unit.Value))
                    {
                        Logger.Trace("Hasunit");
                        med.Dose.AmountValue.Uom = qtyInterval.unit.Value;
                    }
                }
            }
        }

        /// <summary>
        /// Replaces Dose with a new MedAmount and then sets the value and unit of its AmountValue,
        /// each only when present and non-empty.
        /// </summary>
        private static void GetAverageDoseQty(PQ avgQty, Medication med)
        {
            med.Dose = new MedAmount();

            if (avgQty.Hasvalue2())
            {
                if (!string.IsNullOrEmpty(avgQty.value2.Value))
                {
                    Logger.Trace("Hasvalue2");
                    med.Dose.AmountValue.Value = avgQty.value2.Value;
                }
            }

            if (avgQty.Hasunit() && !string.IsNullOrEmpty(avgQty.unit.Value))
            {
                Logger.Trace("Hasunit");
                med.Dose.AmountValue.Uom = avgQty.unit.Value;
            }
        }

        /// <summary>
        /// Creates a new Dose holding only LowValue, and only when the low value is non-empty; an
        /// empty value leaves Dose untouched, and so does its unit.
        /// </summary>
        private static void GetLowDoseQty(IVXB_PQ doseQty, Medication med)
        {
            if (doseQty.Hasvalue2())
            {
                Logger.Trace("Hasvalue2");
                if (!string.IsNullOrEmpty(doseQty.value2.Value))
                {
                    // Assigning a new MedAmount drops any dose set earlier for this medication.
                    med.Dose = new MedAmount
                    {
                        LowValue = new ValueWithUnit
                        {
                            Value = doseQty.value2.Value
                        }
                    };

                    if (doseQty.Hasunit())
                    {
                        Logger.Trace("Hasunit");
                        if (!string.IsNullOrEmpty(doseQty.unit.Value))
                        {
                            med.Dose.LowValue.Uom = doseQty.unit.Value;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds HighValue to the existing Dose, or to a new one if none exists, so a low value set
        /// just before is kept.
        /// </summary>
        private static void GetHighDoseQty(IVXB_PQ doseQty, Medication med)
        {
            if (doseQty.Hasvalue2())
            {
                Logger.Trace("Hasvalue2");
                if (!string.IsNullOrEmpty(doseQty.value2.Value))
                {
                    // Reusing Dose is what lets a low and high pair share one MedAmount.
                    med.Dose = med.Dose ?? new MedAmount();
                    med.Dose.HighValue = new ValueWithUnit
                    {
                        Value = doseQty.value2.Value
                    };

                    if (doseQty.Hasunit())
                    {
                        Logger.Trace("Hasunit");
                        if (!string.IsNullOrEmpty(doseQty.unit.Value))
                        {
                            med.Dose.HighValue.Uom = doseQty.unit.Value;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Document type to template-id sets, built once and then served from the cache field.
        /// </summary>
        internal override System.Linq.Lookup<ImportableDocType, string[]> LookupSectionTemplates
        {
            get
            {
                // ToLookup groups the entries by doc type, so CCDA_EXTENDED_USE maps to three
                // arrays and every other type listed maps to one.
                return lookupSectionTemplates ?? (lookupSectionTemplates = (System.Linq.Lookup<ImportableDocType, string[]>)new[]
                    {
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.CCDA,
                            SectionTemplateIds = new[] { "2.16.840.1.113883.10.20.1.8" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.DIRECT,
                            SectionTemplateIds = new[] { "2.16.840.1.113883.3.88.11.83.112" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.HIT,
                            SectionTemplateIds = new[] { "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.10.20.1.8" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.HIT_CCD,
                            SectionTemplateIds = new[] { "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.10.20.1.8" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.HIT_CRD,
                            SectionTemplateIds = new[] { "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.10.20.1.8" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.HIT_DS,
                            SectionTemplateIds = new[] { "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.10.20.1.8" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.HIT_R01,
                            SectionTemplateIds = new[] { "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.10.20.1.8" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.HIT_R03,
                            SectionTemplateIds = new[] { "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.10.20.1.8" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.CCDA_EXTENDED_USE,
                            SectionTemplateIds = new[] { "2.16.840.1.113883.10.20.22.2.1.1" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.CCDA_EXTENDED_USE,
                            SectionTemplateIds = new[] { "2.16.840.1.113883.10.20.22.2.1" }
                        },
                        new ImportableDocTypeSectionTemplate
                        {
                            DocType = ImportableDocType.CCDA_EXTENDED_USE,
                            SectionTemplateIds = new[] { "2.16.840.1.113883.10.20.22.2.1", "2.16.840.1.113883.10.20.22.2.1.1" }
                        },
                    }
                    .ToLookup(
                        o => o.DocType,
                        o => o.SectionTemplateIds));
            }
        }

        /// <summary>
        /// Reads the effective times one by one: typed ones fill start and stop dates (IVL_TS) or
        /// frequency (PIVL_TS), and an untyped one fills the dates and then stops the loop.
        /// </summary>
        private static void ManageEffectiveTimes(POCD_MT000040_SubstanceAdministration subsAdm, Medication med)
        {
            foreach (SXCM_TS effectitveTime in subsAdm.MyeffectiveTimes)
            {
                // Only elements carrying a type attribute take the typed path; the actual type
                // name is then read from the DOM node.
                if (effectitveTime.HasAttribute("type"))
                {
                    Logger.Trace("HasAttribute type");
                    System.Xml.XmlAttributeCollection attrs = effectitveTime.getDOMNode().Attributes;
                    if (attrs != null)
                    {
                        // Looked up by the qualified name xsi:type; if it is missing the value
                        // stays empty, no case matches, and the element adds nothing.
                        System.Xml.XmlNode typeAttr = attrs.GetNamedItem("xsi:type");
                        string typeAttrValue = "";
                        if (typeAttr != null)
                        {
                            typeAttrValue = typeAttr.Value ?? "";
                        }
                        // Any type other than the two handled here is ignored.
                        switch (typeAttrValue)
                        {
                            case "IVL_TS":
                                {
                                    Logger.Trace("IVL_TS");
                                    if (effectitveTime.Haslow())
                                    {
                                        Logger.Trace("HasLow");
                                        if (effectitveTime.low.Hasvalue2())
                                        {
                                            if (!string.IsNullOrEmpty(effectitveTime.low.value2.Value))
                                            {
                                                // Parsed with the Min option of LoadAsDateTime, and
                                                // only when the low value is non-empty; a later
                                                // IVL_TS element overwrites an earlier one.
                                                med.DateStarted =
                                                            effectitveTime.Getlow()
                                                                          .value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);
                                            }
                                        }
                                    }
                                    if (effectitveTime.Hashigh())
                                    {
                                        Logger.Trace("Hashigh");
                                        if (effectitveTime.high.Hasvalue2())
                                        {
                                            if (!string.IsNullOrEmpty(effectitveTime.high.value2.Value))
                                            {
                                                med.DateStopped =
                                                            effectitveTime.Gethigh()
                                                                          .value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);
                                            }
                                        }
                                    }
                                    // The element's own value is used as the start only when no
                                    // low value has set DateStarted yet.
                                    if (effectitveTime.Hasvalue2())
                                    {
                                        if (med.DateStarted == null)
                                        {
                                            Logger.Trace("Hasvalue2");
                                            if (!string.IsNullOrEmpty(effectitveTime.value2.Value))
                                            {
                                                med.DateStarted =
                                                    effectitveTime.value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);
                                            }
                                        }
                                    }
                                    break;
                                }
                            // Only the period is read; its value and unit go into Frequency.
                            case "PIVL_TS":
                                {
                                    Logger.Trace("PIVL_TS");
                                    if (effectitveTime.Hasperiod())
                                    {
                                        Logger.Trace("Hasperiod");
                                        PQ per = effectitveTime.period;
                                        if (per.Hasvalue2())
                                        {
                                            if (!string.IsNullOrEmpty(per.value2.Value))
                                            {
                                                Logger.Trace("Hasvalue2");
                                                // Frequency is created on first use, so value and
                                                // unit fill the same object whichever one is
                                                // present.
                                                med.Frequency = med.Frequency ?? new ValueWithUnit();
                                                med.Frequency.Value = per.value2.Value;
                                            }
                                        }

                                        if (per.Hasunit())
                                        {
                                            if (!string.IsNullOrEmpty(per.unit.Value))
                                            {
                                                Logger.Trace("Hasunit");
                                                med.Frequency = med.Frequency ?? new ValueWithUnit();
                                                med.Frequency.Uom = per.unit.Value;
                                            }
                                        }
                                    }
                                    break;
                                }
                        }
                    }
                }
                else
                {
                    // Untyped elements are read without the empty-value checks used on the typed
                    // path.
                    if (effectitveTime.Haslow())
                    {
                        Logger.Trace("Haslow");
                        med.DateStarted =
                            effectitveTime.Getlow().value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);

                    }
                    if (effectitveTime.Hashigh())
                    {
                        Logger.Trace("Hashigh");
                        med.DateStopped =
                            effectitveTime.Gethigh().value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);

                    }
                    if (effectitveTime.Hasvalue2())
                    {
                        if (med.DateStarted == null)
                        {
                            Logger.Trace("Hasvalue");
                            med.DateStarted =
                                effectitveTime.value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);
                        }
                    }
                    // This break leaves the foreach, so after the first untyped element no later
                    // effective time is read.
                    break;
                }
            }
        }

        /// <summary>
        /// Returns null when the product has neither a manufactured material nor a labeled drug, or
        /// a labeled drug without a name.
        /// </summary>
        private string GetMedName(POCD_MT000040_Section medsSection, POCD_MT000040_SubstanceAdministration subsAdm)
        {
            string medName = null;

            if (subsAdm.consumable.manufacturedProduct.HasmanufacturedMaterial())
            {
                Logger.Trace("HasmanufacturedMaterial");
                if (subsAdm.consumable.manufacturedProduct.manufacturedMaterial.Hascode())
                {
                    Logger.Trace("Hascode");
                    medName =
                        GetDisplayName(
                            subsAdm.consumable.manufacturedProduct.manufacturedMaterial
                                   .code,
                            medsSection);
                }
                else
                {
                    // With no code, the name is the material element's InnerText, which joins the
                    // text of all its descendants.
                    medName = subsAdm.consumable.manufacturedProduct.manufacturedMaterial.getDOMNode().InnerText;
                }
            }
            else if (subsAdm.consumable.manufacturedProduct.HasmanufacturedLabeledDrug())
            {
                Logger.Trace("HasmanufacturedLabeledDrug");
                if (subsAdm.consumable.manufacturedProduct.manufacturedLabeledDrug.Hasname())
                {
                    Logger.Trace("Hasname");
                    // The labeled drug's name element text becomes the name.
                    medName = subsAdm.consumable.manufacturedProduct.manufacturedLabeledDrug
                                     .name.domNode.InnerText;
                }
            }

            // Parse drops the medication when this is null or empty.
            return medName;
        }

        /// <summary>
        /// Returns the material element's full text, or null when the product has no manufactured
        /// material.
        /// </summary>
        private string GetGenericMedName(POCD_MT000040_SubstanceAdministration subsAdm)
        {
            string genericMedName = null;

            if (subsAdm.consumable.manufacturedProduct.HasmanufacturedMaterial())
            {
                Logger.Trace("HasmanufacturedMaterial");
                // Same text that GetMedName uses when the material has no code, so in that case
                // Name and GenericName are equal.
                genericMedName = subsAdm.consumable.manufacturedProduct.manufacturedMaterial.getDOMNode().InnerText;
            }

            return genericMedName;
        }
    }
}
