/*
 * View model for a consent rule. Each selectable field (practice, consent type, default effect,
 * local enforcement indicator, external system) is carried as a selected string value next to a
 * SelectListItem list that fills its dropdown.
 */
using System.Collections.Generic;
using System.Web.Mvc;

namespace GalraNo.Hie.Gateway.Administration.Models
{	
	public class HieConsentRule
	{
		public int RuleId { get; set; }

		public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public string PracticeName { get; set; }

        public List<SelectListItem> PracticeList { get; set; }

		public string Description { get; set; }

		public string LevelCode { get; set; }

		public List<SelectListItem> ConsentTypeCodeList { get; set; }
		
		public string ConsentTypeCode { get; set; }
		
		public List<SelectListItem> DefaultEffectCodeList { get; set; }
		
		public string DefaultEffectCode { get; set; }
		
		public List<SelectListItem> EnforceLocalIndicatorList { get; set; }
		
		public string EnforceLocalIndicator { get; set; }
		
		/// <summary>
		/// Creator and modifier are integer ids, unlike the string identifiers used for enterprise,
		/// practice and external system.
		/// </summary>
		public int CreatedBy { get; set; }
		
		public int ModifiedBy { get; set; }

		public string RhioName { get; set; }

		public string ExternalSystemId { get; set; }

		public string ExternalSystemName { get; set; }

		public List<SelectListItem> ExternalSystemList { get; set; }
	}
}
