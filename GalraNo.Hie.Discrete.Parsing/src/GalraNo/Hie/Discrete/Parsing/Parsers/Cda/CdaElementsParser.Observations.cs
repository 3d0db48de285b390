/*
 * Fills a coded entity from a CDA observation: a name comes from the value's displayName attribute
 * or from section narrative text found through a reference id, and coded values come from the
 * value and its nested translation. Helpers pick observations out of entry relationships whose
 * template id root matches a given string. GetCodableObservation runs code collection after
 * naming, so codes are gathered even when no name is found.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
	internal abstract partial class CdaElementsParser
	{
		protected void GetCodableObservation(POCD_MT000040_Observation observation, POCD_MT000040_Section docSection, ImportableCodableEntity entity)
		{
			if (observation == null)
				throw new ArgumentNullException("observation");
			if (docSection == null)
				throw new ArgumentNullException("docSection");

			Logger.Info("GetCodableObservation");

			// Without a value2 element neither the name nor any codes are set.
			if (!observation.Hasvalue2())
				return;

			Logger.Trace("Hasvalue2");

			// Name sources are tried in order: displayName, then the value's first originalText
			// reference, then the observation's own text reference. Only the first source present
			// is used, even when its lookup gives nothing.
			if (observation.value2.HasAttribute("displayName"))
			{
				Logger.Trace("Has displayName");
				entity.Name = observation.value2.GetAttribute("displayName");
			}
			else if (observation.value2.HasoriginalText())
			{
				Logger.Trace("HasoriginalText");
				var text = observation.value2.GetoriginalTextAt(0);
				if (text.Hasreference())
				{
					Logger.Trace("Hasreference");
					if (text.reference.Hasvalue2())
					{
						Logger.Trace("Hasvalue2");
						// A null reference value becomes an empty id for the lookup.
						var id = text.reference.value2.Value ?? "";
						var value = GetValueByIdFromText(docSection, id);
						if (!string.IsNullOrEmpty(value))
						{
							entity.Name = value;
							Logger.Trace(entity.Name);
						}
					}
				}
			}
			else if (observation.Hastext() && observation.text.Hasreference() && observation.text.reference.Hasvalue2()
				&& !string.IsNullOrEmpty(observation.text.reference.value2.Value))
			{
				Logger.Trace("observation.text.reference.value2.Value");
				var id = observation.text.reference.value2.Value;
				var value = GetValueByIdFromText(docSection, id);
				if (!string.IsNullOrEmpty(value))
				{
					entity.Name = value;
					Logger.Trace(entity.Name);
				}
			}

			var value2 = observation.value2;
			GetCodesFromAny(value2, entity);
		}

		protected void GetCodesFromAny(ANY value, ImportableCodableEntity entity)
		{
			Logger.Info("GetCodesFromAny");

			var typeAttr = value.GetAttribute(@"xsi:type");
			Logger.Trace(typeAttr);

			// The translation is handled first by recursion, so its coded value lands in the list
			// before this value's own; a value with one translation yields the translation's code,
			// then the original's.
			var translation = value.GetChildNode("translation");
			if (translation != null)
				GetCodesFromAny(translation, entity);

			if (!value.HasAttribute("code") || !value.HasAttribute("codeSystem"))
				return;

			var codeStr = value.GetAttribute("code") ?? "";
			var codeSystemId = value.GetAttribute("codeSystem") ?? "";

			// The product is zero when either string is empty; code "123" with codeSystem "" gives
			// 3 × 0 = 0 and returns.
			if (codeSystemId.Length * codeStr.Length <= 0)
				return;

			// Created only when missing, so codes already added, such as those from translations,
			// are kept.
			if (entity.CodedValues == null)
				entity.CodedValues = new List<CodedValue>();

			var codedValue = new CodedValue
			{
				Code = codeStr,
				CodeSystem = codeSystemId,
				IsOriginal = true
			};

			if (value.HasAttribute("displayName"))
			{
				Logger.Trace("has displayName attr");
				var name = value.GetAttribute("displayName");
				if (!string.IsNullOrEmpty(name))
					codedValue.Name = name;
			}

			if (value.HasAttribute("codeSystemName"))
			{
				Logger.Trace("has codesystemName attr");
				var codeSystemName = value.GetAttribute("codeSystemName");
				if (!string.IsNullOrEmpty(codeSystemName))
					codedValue.CodeSystemName = codeSystemName;
			}

			entity.CodedValues.Add(codedValue);
		}

		/// <summary>
		/// Returns the first match in entry relationship order, or null when none match.
		/// </summary>
		protected POCD_MT000040_Observation GetObservationFromEntryRelationshipByTemplate(IEnumerable entryRelationships, string statusObservationTmplt)
		{
			Logger.Info("GetObservationFromEntryRelationshipByTemplate");

			return GetObservationsFromEntryRelationshipByTemplate(entryRelationships, statusObservationTmplt)
				.FirstOrDefault();
		}

		protected List<POCD_MT000040_Observation> GetObservationsFromEntryRelationshipByTemplate(IEnumerable entryRelationships, string statusObservationTmplt)
		{
			Logger.Info("GetObservationsFromEntryRelationshipByTemplate");

			// Every item must cast to an entry relationship. An observation matches when any
			// template id has a non-empty root equal to the argument, so an empty template string
			// matches nothing.
			return entryRelationships.Cast<POCD_MT000040_EntryRelationship>()
				.SelectMany(er => er.Myobservations.Cast<POCD_MT000040_Observation>().Where(obs => obs.HastemplateId()).Where(obs =>
					obs.MytemplateIds.Cast<II>().Any(tmplt =>
						tmplt != null
							&& tmplt.Hasroot()
							&& (!string.IsNullOrEmpty(tmplt.root.Value))
							&& tmplt.root.Value == statusObservationTmplt)
			)).ToList();
		}
	}
}
