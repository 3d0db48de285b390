using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core.Extensions;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
	/// <summary>
	/// Queries for both external id and external system in all encounter components, e.g., encounter, procedures, lab orders.
	/// </summary>
	public class WorkUnit007 : IWorkUnit
	{
		/// <summary>
		/// HL7 PV1 and PV2 iREM Path Root
		/// </summary>
		private string encounter = "//iREM//encounters/encounter";

		/// <summary>
		/// HL7 PV1 and PV2 External ID Path
		/// </summary>
		private string externalIdPath = "encounter//id";

		/// <summary>
		/// HL7 Pv1 and Pv2 External System Path
		/// </summary>
		private string externalSystemPath = "encounter//id";

		public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId)
		{
			// Both queries use the same path, so the two loops visit the same id elements.
			var selectExternalIdTags = xDocument.XPath2SelectElements(encounter + "/" + externalIdPath);
			var selectExternalSystemTags = xDocument.XPath2SelectElements(encounter + "/" + externalSystemPath);
			DateTime start = DateTime.Now;
			// Each id is replaced by an externalID sibling placed right after it, marked with
			// its external system, or system internal when it has none.
			foreach (XElement externalIdTag in selectExternalIdTags)
			{
				string extIdValue = externalIdTag.ValueOrDefault();
				XElement externalIdElement = new XElement("externalID", extIdValue);
				string idExternalSystem = externalIdTag.AttributeValueOrEmpty("externalSystem");
				externalIdElement.SetAttributeValue("system", string.IsNullOrEmpty(idExternalSystem) ? "internal" : idExternalSystem);

				if(extIdValue != null)
				putAfterElement(externalIdTag, externalIdElement, "id");
				externalIdTag.Remove();
			}

			// Runs over the elements selected before the first loop, which that loop detached or
			// replaced.
			foreach (XElement externalIdTag in selectExternalSystemTags)
			{
				string externalSystem = externalIdTag.AttributeValueOrEmpty("externalSystem");

				if (externalSystem != null)
				externalIdTag.SetAttributeValue("system", externalSystem);
				// Setting an attribute to null removes it.
				externalIdTag.SetAttributeValue("externalSystem", null);
			}

			return new UpgradeActivity(ActivityIndicator.Success, 0, "Migrated encounter external id information to new iREm code base.") { DateStarted = start, DateEnded = DateTime.Now };
		}

		/// <summary>
		/// Rebuilds the parent so content sits right after each child named elementName among
		/// children up to the target, then swaps the rebuilt parent in.
		/// </summary>
		public void putAfterElement(XElement target, XElement content, XName elementName)
		{
			var parent = target.Parent;
			var targetIndex = parent.Elements().ToList().IndexOf(target);


			var myPopulatedIEnumerableObject1 = parent.Elements().Where((x, i) => i <= targetIndex);
			var myPopulatedIEnumerableObject2 = parent.Elements().Where((x, i) => i > targetIndex);
			var cleanIEnumerableObject1 = parent.Elements().Except(myPopulatedIEnumerableObject1);
			var cleanIEnumerableObject2 = parent.Elements().Except(myPopulatedIEnumerableObject2);
			// Arrays are taken before removal; the lazy queries would be empty once the children
			// are gone.
			XElement[] xElementArrayObject = myPopulatedIEnumerableObject1 as XElement[] ?? myPopulatedIEnumerableObject1.ToArray();
			XElement[] myPopulatedArray2 = myPopulatedIEnumerableObject2 as XElement[] ?? myPopulatedIEnumerableObject2.ToArray();

			cleanIEnumerableObject1.Remove();
			cleanIEnumerableObject2.Remove();

			var newParent = new XElement(parent.Name, parent.Attributes(), parent.Nodes());

			foreach (var element in xElementArrayObject.Where(element => element != null))
			{
				newParent.Add(element);
				if (element.Name == elementName)
					newParent.Add(content);
			}

			foreach (var element in myPopulatedArray2.Where(element => element != null))
			{
				newParent.Add(element);
			}

			// The parent is replaced by a new element, so references to the old parent no longer
			// point into the document.
			parent.ReplaceWith(newParent);
		}
	}
}
