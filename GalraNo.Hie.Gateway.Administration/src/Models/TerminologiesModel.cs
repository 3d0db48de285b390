/*
 * Code set choices for XDS metadata: three hidden strings and three required SelectedItemList
 * selections for class, confidentiality and practice settings codes.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class TerminologiesModel
    {
        [UIHint("Hidden")]
        [DisplayName(" ")]
        public string ClassCodeSet { get; set; }

        [DisplayName(" ")]
        [UIHint("Hidden")]
        public string ConfidentialityCodeSet { get; set; }

        [DisplayName(" ")]
        [UIHint("Hidden")]
        public string PracticeSettingsCodeSet { get; set; }

        /// <summary>
        /// Required accepts any non-null list and reports the given message when the list is null;
        /// the same holds for the two lists below.
        /// </summary>
        [Required(ErrorMessage="XDS Class Code is required")]
        [Display(Name = "XDS Class Code Set", Description = "Code set to use for XDS Class Codes.")]
        public SelectedItemList ClassCodeSetList { get; set; }

        [Required(ErrorMessage = "XDS Confidentiality Code is required")]
        [Display(Name = "XDS Confidentiality Code Set", Description = "Code set to use for XDS Confidentiality codes.")]
        public SelectedItemList ConfidentialityCodeSetList { get; set; }

        [Required(ErrorMessage = "XDS Practice Settings Code is required")]
        [Display(Name = "XDS Practice Settings Code Set", Description = "Code set to use for XDS Practice Settings codes.")]
        public SelectedItemList PracticeSettingsCodeSetList { get; set; }
    }
}
