/*
 * Moves the value of iREM/header/enterpriseID into a new iREM/header/enterprise/id element,
 * creating enterprise when it is absent. When enterprise/id already exists, nothing changes and a
 * Warning is returned, so a second run leaves the document as it is.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core.Extensions;
using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{
	class WorkUnit001 : IWorkUnit
	{
		public UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId)
		{
            DateTime start = DateTime.Now;
			if(EnterpriseIDNodeExists(xDocument))
			{
				return new UpgradeActivity(ActivityIndicator.Warning, 0, "Creation of Enterprise\\ID; Node already exists." ){DateStarted = start, DateEnded = DateTime.Now};
			}

			// A missing enterpriseID gives an empty value, and enterprise/id is still created.
			var enterpriseId = GetEnterpriseIDAndRemove(xDocument);
			AddNewEnterpriseIdElement(xDocument,enterpriseId);

			return new UpgradeActivity(ActivityIndicator.Success, 0, "Moved EnterpriseID to Enterprise\\ID"){DateStarted = start,DateEnded = DateTime.Now};
		}

		private bool EnterpriseIDNodeExists(XDocument xDocument)
		{
			// Every level is null-checked here, so a document without iREM or header reports no
			// node. The later steps index iREM and header directly, so for such a document they
			// throw out of ExecuteWorkUnit.
			return xDocument.Element("iREM") != null
				   && xDocument.Element("iREM").Element("header") != null
				   && xDocument.Element("iREM").Element("header").Element("enterprise") != null
				   && xDocument.Element("iREM").Element("header").Element("enterprise").Element("id") != null;
		}

		private string GetEnterpriseIDAndRemove(XDocument xDocument)
		{
			var enterprise = xDocument.Element("iREM").Element("header").Element("enterpriseID");
			var value = string.Empty;
			if (enterprise != null)
			{
				value = enterprise.Value;
				enterprise.Remove();
			}
			return value;
		}

		private void AddNewEnterpriseIdElement(XDocument xDocument, string enterpriseId)
		{
			if(xDocument.Element("iREM").Element("header").Element("enterprise") == null)
			{
				xDocument.Element("iREM").Element("header").Add(new XElement("enterprise"));
			}

			// SetElementValue creates id when it is absent and otherwise overwrites its value.
			xDocument.Element("iREM").Element("header").Element("enterprise").SetElementValue("id", enterpriseId);
		}
	}
}
