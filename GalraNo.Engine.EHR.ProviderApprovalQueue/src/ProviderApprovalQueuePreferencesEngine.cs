using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.DataAccess.EHR.ProviderApprovalQueue;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Security;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace GalraNo.Engine.EHR.ProviderApprovalQueue
{
    /// <summary>
    /// Contains all methods and constants related to PAQ Preferences/Settings/Configuration.
    /// </summary>
    public class ProviderApprovalQueuePreferencesEngine : IProviderApprovalQueuePreferencesEngine
    {
        internal static string ItemFilterPref = "PAQ Filter";
        internal static string GeneralSettingsPref = "PAQ Settings";
        internal static string SystemSettingsPref = "PAQ_SYS_OPTIONS";
        internal static string NotesFontPref = "PAQ Notes Font";
        internal static string SortedColumnsPref = "PAQ Sorted Columns";

        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        private ProviderApprovalQueueDataAccess m_paqDataAccess;
        private CustomRulesDataAccess m_customRulesDataAccess;
        private QuickCommentsDataAccess m_quickCommentsDataAccess;

        /// <summary>
        /// Default constructor. Uses the Cache.CurrentEnv user and practice.
        /// </summary>
        public ProviderApprovalQueuePreferencesEngine()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;
            CommonConstruction();
        }

        /// <summary>
        /// Optional constructor. Uses a passed in user or practice.
        /// </summary>
        public ProviderApprovalQueuePreferencesEngine(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;
            CommonConstruction();
        }

        private void CommonConstruction()
        {
            m_paqDataAccess = new ProviderApprovalQueueDataAccess(m_enterpriseId, m_practiceId, m_userId);
            m_customRulesDataAccess = new CustomRulesDataAccess(m_enterpriseId, m_practiceId, m_userId);
            m_quickCommentsDataAccess = new QuickCommentsDataAccess(m_enterpriseId, m_practiceId, m_userId);
        }

        /// <summary>
        /// Gets the General PAQ Options that apply to just the currently logged in user.
        /// </summary>
        public GeneralOptions GetGeneralOptions()
        {
            GeneralOptions options = new GeneralOptions
                {
                    SortByType = SortByType.Received, //default
                    DateTimeSortType = DateTimeSortType.Ascending,
                    LabViewType = LabViewType.LabNarratives,
                };

            string userPref = PreferenceHelper.GetUserPreference<string>("<PAQ_PREFERENCE_KEY>", ProviderApprovalQueuePreferencesEngine.GeneralSettingsPref, true);

            // The string is positional, one setting per character. Index 0 is read by nothing
            // here, and indexes 1 to 4 are read without a length check, so a stored value shorter
            // than 5 characters throws IndexOutOfRangeException.
            options.AutoSelect = userPref[1] == '1';
            options.KeepSignedIn = userPref[2] == '1';
            
            SortByType sortByType;
            // Only the single character at index 3 is parsed, so sort types numbered 10 or above
            // cannot be read back. A letter that matches an enum member name is also accepted by
            // Enum.TryParse.
            if (Enum.TryParse((userPref[3]).ToString(), out sortByType))
            {
                options.SortByType = sortByType;
            }

            // Any character other than 'A', including a blank, is read as Descending.
            options.SortOrder = userPref[4] == 'A' ? SortOrder.Ascending : SortOrder.Descending;


            // Index 9 holds the date/time sort character. If the string is too short or the
            // character matches none of the three values, the Ascending default set above stays in
            // place.
            if (userPref.Length >= 10 && userPref[9] == PAQEnumConverter.ToChar(DateTimeSortType.Ascending))
            {
                options.DateTimeSortType = DateTimeSortType.Ascending;
            }
            else if (userPref.Length >= 10 && userPref[9] == PAQEnumConverter.ToChar(DateTimeSortType.Descending))
            {
                options.DateTimeSortType = DateTimeSortType.Descending;
            }
            else if (userPref.Length >= 10 && userPref[9] == PAQEnumConverter.ToChar(DateTimeSortType.None))
            {
                options.DateTimeSortType = DateTimeSortType.None;
            }

            // Indexes 10 and 11 hold the refresh timeout as two digits. For example, "05" gives 5.
            // If the string is too short, RefreshTimeout keeps the value GeneralOptions gives it.
            if (userPref.Length >= 12)
            {
                string prefTxt = userPref.Substring(10, 2);
                int refreshTimeout = 0;
                if (int.TryParse(prefTxt, out refreshTimeout))
                {
                    options.RefreshTimeout = refreshTimeout;
                }
                else
                {
                    options.RefreshTimeout = 0;
                }
            }

            // Default is true
            if (userPref.Length >= 41)
            {
                options.ShowTestDescription = userPref[40] == '1';
            }

            // Default is Lab Narrative
            if (userPref.Length >= 42)
            {
                LabViewType type;
                String labPref = userPref[41].ToString();
                if (Enum.TryParse(labPref, out type))
                {
                    options.LabViewType = type;
                }
            }

            // Default is false
            if (userPref.Length >= 43)
            {
                options.DisplayPendingOrders = userPref[42] == '1';
            }

            // Default to false
            if (userPref.Length >= 44)
            {
                options.RefreshOnOpen = userPref[43] == '1';
            }


            return options;
        }

        /// <summary>
        /// Updates the General PAQ Options that apply to just the currently logged in user.
        /// </summary>
        public void UpdateGeneralOptions(GeneralOptions options)
        {
            // Out-of-range values are clamped to Received, so exactly one digit is written at
            // index 3 and the later positions stay aligned. The range check assumes five sort
            // types numbered 0 to 4.
            int sortByTypeByte = (int)options.SortByType;
            if (sortByTypeByte < 0 || sortByTypeByte >= 5)
            {
                sortByTypeByte = (int)SortByType.Received;
            }

            // The same clamp keeps the lab view type to one digit at index 41. Values outside 0 to
            // 2 fall back to LabNarratives.
            int labViewTypeByte = (int)options.LabViewType;
            if (labViewTypeByte < 0 || labViewTypeByte >= 3)
            {
                labViewTypeByte = (int)LabViewType.LabNarratives;
            }

            // Layout: [0]='1', [1]=AutoSelect, [2]=KeepSignedIn, [3]=sort type, [4]='A'/'D',
            // [5-8]="0001", [9]=date/time sort, [10-11]=timeout, [12-13]="10", [14-39]=26-digit
            // fixed column order, [40]=ShowTestDescription, [41]=lab view,
            // [42]=DisplayPendingOrders, [43]=RefreshOnOpen. The total is 44 characters, matching
            // the reads in GetGeneralOptions.
            string pref = string.Format("1{0}{1}{2}{3}0001{4}{5}10{6}{7}{8}{9}{10}", 
                    options.AutoSelect ? "1" : "0", 
                    options.KeepSignedIn ? "1" : "0", 
                    sortByTypeByte, 
                    (options.SortOrder == SortOrder.Ascending ? "A" : "D"),
                    PAQEnumConverter.ToChar(options.DateTimeSortType),
                    options.RefreshTimeout.ToString("D2"),
                    "00010203040506070809101112", //Default sort order is always fixed as set in XF
                    options.ShowTestDescription ? "1" : "0",
                    labViewTypeByte,
                    options.DisplayPendingOrders ? "1" : "0",
                    options.RefreshOnOpen ? "1" : "0");

            PreferenceHelper.SetUserPreference(ProviderApprovalQueuePreferencesEngine.GeneralSettingsPref, pref, true);
        }

        /// <summary>
        /// Gets the System PAQ options that are applied to all currently logged in users.
        /// </summary>
        public SystemOptions GetSystemOptions()
        {
            SystemOptions options = new SystemOptions();

            // use no key to to tell UserPreference interface that we are encrypting
            string pref = PreferenceHelper.GetUserPreference<string>(CurrentEnv.enterprise_id, CurrentEnv.practice_id, "-1", string.Empty, 
                ProviderApprovalQueuePreferencesEngine.SystemSettingsPref, false);
            int prefValue = 0;
            if (!string.IsNullOrEmpty(pref) && int.TryParse(pref, out prefValue))
            {
                options.DeleteRejectedDocuments = (prefValue & SystemOptions.DeleteRejectedDocumentsBitfield) == SystemOptions.DeleteRejectedDocumentsBitfield;
                options.DeleteRejectedImages = (prefValue & SystemOptions.DeleteRejectedImagesBitfield) == SystemOptions.DeleteRejectedImagesBitfield;
                options.DisplayRejectedDocuments = (prefValue & SystemOptions.DisplayRejectedDocumentsBitfield) == SystemOptions.DisplayRejectedDocumentsBitfield;
                options.DisplayRejectedImages = (prefValue & SystemOptions.DisplayRejectedImagesBitfield) == SystemOptions.DisplayRejectedImagesBitfield;
                options.DisplayPendingDocuments = (prefValue & SystemOptions.DisplayPendingDocumentsBitfield) == SystemOptions.DisplayPendingDocumentsBitfield;
                options.DisplayPendingImages = (prefValue & SystemOptions.DisplayPendingImagesBitfield) == SystemOptions.DisplayPendingImagesBitfield;
            }

            // This second read is the current user's own value. When present, it overrides the
            // four Display flags taken from the practice-wide value.
            string userPref = PreferenceHelper.GetUserPreference<string>(string.Empty, ProviderApprovalQueuePreferencesEngine.SystemSettingsPref, false);
            if (string.IsNullOrEmpty(userPref))
            {
                // When the user has no value of their own, all four Display flags default to on.
                // The Delete flags are left as read above.
                userPref = (SystemOptions.DisplayPendingDocumentsBitfield + SystemOptions.DisplayPendingImagesBitfield +
                            SystemOptions.DisplayRejectedDocumentsBitfield +
                            SystemOptions.DisplayRejectedImagesBitfield).ToString();
            }

            prefValue = 0;
            if (int.TryParse(userPref, out prefValue))
            {
                options.DisplayRejectedDocuments = (prefValue & SystemOptions.DisplayRejectedDocumentsBitfield) ==
                                                   SystemOptions.DisplayRejectedDocumentsBitfield;
                options.DisplayRejectedImages = (prefValue & SystemOptions.DisplayRejectedImagesBitfield) ==
                                                SystemOptions.DisplayRejectedImagesBitfield;
                options.DisplayPendingDocuments = (prefValue & SystemOptions.DisplayPendingDocumentsBitfield) ==
                                                  SystemOptions.DisplayPendingDocumentsBitfield;
                options.DisplayPendingImages = (prefValue & SystemOptions.DisplayPendingImagesBitfield) == SystemOptions.DisplayPendingImagesBitfield;
            }

            return options;
        }

        /// <summary>
        /// Updates the System PAQ options that are applied to all currently logged in users.
        /// </summary>
        public void UpdateSystemOptions(SystemOptions options)
        {
            // All six flags are packed into one integer and stored as decimal text. This is the
            // form the int.TryParse reads in GetSystemOptions expect.
            int pref = 0;
            if (options.DeleteRejectedDocuments)
                pref |= SystemOptions.DeleteRejectedDocumentsBitfield;
            if (options.DeleteRejectedImages)
                pref |= SystemOptions.DeleteRejectedImagesBitfield;
            if (options.DisplayRejectedDocuments)
                pref |= SystemOptions.DisplayRejectedDocumentsBitfield;
            if (options.DisplayRejectedImages)
                pref |= SystemOptions.DisplayRejectedImagesBitfield;
            if (options.DisplayPendingDocuments)
                pref |= SystemOptions.DisplayPendingDocumentsBitfield;
            if (options.DisplayPendingImages)
                pref |= SystemOptions.DisplayPendingImagesBitfield;

            // The value is written through the current user's preference. GetSystemOptions reads
            // this back as the per-user override of the four Display flags.
            PreferenceHelper.SetUserPreference(ProviderApprovalQueuePreferencesEngine.SystemSettingsPref, pref.ToString(), false);
        }

        /// <summary>
        /// Returns the providerId and dates that the currently logged in user has been linked as.
        /// </summary>
        public bool GetLinkedProviderEffectiveDates(ref Guid? providerId, ref DateTime? startDate, ref DateTime? endDate)
        {
            return m_paqDataAccess.GetLinkedProviderEffectiveDates(ref providerId, ref startDate, ref endDate);
        }

        /// <summary>
        /// Returns true if the currently logged in user is linked in the practice with a provider relationship of SELF.
        /// </summary>
        public bool IsLinkedAsSelf()
        {
            // The comparison ignores case, so "SELF" and "Self" also match. A null relationship
            // returns false.
            return CurrentEnv.provider_relationship != null && CurrentEnv.provider_relationship.ToLower() == @"self";
        }

        /// <summary>
        /// Gets the UPREF value and user permission to see if viewing across practices is allowed.
        /// Always returns false when they are not linked to their provider.
        /// </summary>
        public bool GetViewAcrossPractices()
        {
            //NOTE: The setting is only active when the user is linked as SELF.
            if (!IsLinkedAsSelf())
            {
                return false;
            }

            if (!PreferenceHelper.GetUniversalPreference(false, UniversalPreferenceKey.PAQ_VIEW_ACROSS_PRACTICES))
            {
                return false;
            }

            return this.GetEditViewAcrossPracticesPermission();
        }

        /// <summary>
        /// Updates the View Across Practices setting via the UPREF preference.
        /// </summary>
        public void UpdateViewAcrossPractices(bool viewAcrossPractices)
        {
            PreferenceHelper.SetUniversalPreference(UniversalPreferenceKey.PAQ_VIEW_ACROSS_PRACTICES, viewAcrossPractices, false);
        }

        /// <summary>
        /// Gets the UPREF PAQ file path for images.
        /// </summary>
        public string GetImageDlgPath()
        {
            return PreferenceHelper.GetUniversalPreference(string.Empty, UniversalPreferenceKey.XTIMAGE_DLG_PATH);
        }
        
        /// <summary>
        /// Returns if the All SysInfo should be showing the Document Word UI.
        /// </summary>
        public bool IsDocWordEnabled()
        {
            return SysInfo.GetSysInfoInd("doc_word_ind");            
        }
        
        /// <summary>
        /// Gets the UPREF value that is the temporary folder path for documents.
        /// </summary>
        public string GetDocumentTempPath()
        {
            return PreferenceHelper.GetUniversalPreference(string.Empty, UniversalPreferenceKey.APPLICATION_TEMP_PATH);
        }

        /// <summary>
        /// Returns true if the currently logged in user has permissions to open images.
        /// </summary>
        public bool GetViewImagesPermission()
        {
            return HasPermission(SecurityHelper.IDDMR_IMAGE, SecurityHelper.VIEW_PERM);
        }

        /// <summary>
        /// Returns true if the currently logged in user has permissions to add images.
        /// </summary>
        public bool GetAddImagesPermission()
        {
            return HasPermission(SecurityHelper.IDDMR_IMAGE, SecurityHelper.ADD_PERM);
        }

        /// <summary>
        /// Updates a user's Custom Rules.
        /// </summary>
        public void UpdateCustomRules(IEnumerable<CustomRule> rules)
        {
            // The update replaces everything: all existing rules are deleted before the new ones
            // are added. If an Add throws partway through, only the rules added before it remain,
            // and the rule set is left partial.
            m_customRulesDataAccess.Delete();
            foreach (CustomRule rule in rules)
            {
                m_customRulesDataAccess.Add(rule);
            }
        }

        /// <summary>
        /// Updates a user's Quick Comments
        /// </summary>
        public void UpdateQuickComments(IEnumerable<QuickComment> comments)
        {
            // Like the custom rules, the stored comments are deleted first and then re-added one
            // at a time, so a failure partway through leaves only the comments already added.
            m_quickCommentsDataAccess.Delete();
            foreach (QuickComment comment in comments)
            {
                m_quickCommentsDataAccess.Add(comment);
            }
        }

        /// <summary>
        /// Returns the types of PAQ items that should be displayed to the user.
        /// </summary>
        public ViewItemTypes GetItemFilter()
        {
            // Format: seven "0"/"1" tokens separated by single spaces, in the order written by
            // UpdateItemFilter.
            var itemFilterPref = PreferenceHelper.GetUserPreference<string>(string.Empty, ProviderApprovalQueuePreferencesEngine.ItemFilterPref, true);
            if (string.IsNullOrEmpty(itemFilterPref))
            {
                //Default is everything.
                return ViewItemTypes.EHRDocument | ViewItemTypes.EHRImage | ViewItemTypes.EHRNote | ViewItemTypes.ICSImage | ViewItemTypes.EHRLabResult | ViewItemTypes.EHRLabNarrative | ViewItemTypes.EHROutsideReport;
            }


            var tokens = itemFilterPref.Split(' ');
            // Any other token count is treated as an unusable value and falls back to showing
            // every type.
            if (tokens.Count() == 7)
            {
                ViewItemTypes result = ViewItemTypes.None;

                if (tokens[0] == @"1")
                    result |= ViewItemTypes.EHRDocument;

                if (tokens[1] == @"1")
                    result |= ViewItemTypes.EHRImage;

                if (tokens[2] == @"1")
                    result |= ViewItemTypes.EHRNote;

                if (tokens[3] == @"1")
                    result |= ViewItemTypes.ICSImage;

                if (tokens[4] == @"1")
                    result |= ViewItemTypes.EHRLabResult;

                if (tokens[5] == @"1")
                    result |= ViewItemTypes.EHRLabNarrative;

                if (tokens[6] == @"1")
                    result |= ViewItemTypes.EHROutsideReport;

                return result;
            }

            return ViewItemTypes.EHRDocument | ViewItemTypes.EHRImage | ViewItemTypes.EHRNote | ViewItemTypes.ICSImage | ViewItemTypes.EHRLabResult | ViewItemTypes.EHRLabNarrative | ViewItemTypes.EHROutsideReport;
        }

        /// <summary>
        /// Updates the types of PAQ items that should be displayed to the user.
        /// </summary>
        public void UpdateItemFilter(ViewItemTypes itemFilter)
        {
            // A type's token is "1" only when all of its flag bits are set in the filter.
            Func<ViewItemTypes, ViewItemTypes, string> checkFilter = (type1, type2) => (type1 & type2) == type2 ? "1" : "0";

            string itemFilterPref = string.Format("{0} {1} {2} {3} {4} {5} {6}",
                checkFilter(itemFilter, ViewItemTypes.EHRDocument),
                checkFilter(itemFilter, ViewItemTypes.EHRImage),
                checkFilter(itemFilter, ViewItemTypes.EHRNote),
                checkFilter(itemFilter, ViewItemTypes.ICSImage),
                checkFilter(itemFilter, ViewItemTypes.EHRLabResult),
                checkFilter(itemFilter, ViewItemTypes.EHRLabNarrative),
                checkFilter(itemFilter, ViewItemTypes.EHROutsideReport));

            PreferenceHelper.SetUserPreference(ProviderApprovalQueuePreferencesEngine.ItemFilterPref, itemFilterPref, true);
        }

        /// <summary>
        /// Gets the font that should be used to display PAQ linked notes. 
        /// </summary>
        public Font GetNotesFont()
        {
            var notesFontPref = PreferenceHelper.GetUserPreference<string>(string.Empty, ProviderApprovalQueuePreferencesEngine.NotesFontPref, true);
            // Defaults are Segoe UI 12pt regular. The stored form is "name,size,bold,italic", for
            // example "Arial,10,1,0".
            string name = "Segoe UI";
            float size = 12;
            string stylePref = name;
            float sizePref = size;
            bool boldPref = false;
            bool italicsPref = false;
            if (!string.IsNullOrEmpty(notesFontPref))
            {
                string[] prefValues = notesFontPref.Split(new[] { ',' });
                if (prefValues.Length > 0)
                {
                    stylePref = prefValues[0];
                    // A name that does not start with a letter or digit falls back to the default
                    // font name.
                    if (string.IsNullOrEmpty(stylePref) || !char.IsLetter(stylePref[0]) && !char.IsDigit(stylePref[0]))
                    {
                        stylePref = name;
                    }
                }

                if (prefValues.Length > 1)
                {
                    // float.Parse and int.Parse throw on text that is not numeric, and they parse
                    // in the current culture. Sizes outside 6 to 128 reset to 12.
                    sizePref = float.Parse(prefValues[1]);
                    if (sizePref < 6 || sizePref > 128)
                    {
                        sizePref = size;
                    }
                }

                if (prefValues.Length > 2)
                {
                    boldPref = int.Parse(prefValues[2]) > 0;
                }

                if (prefValues.Length > 3)
                {
                    italicsPref = int.Parse(prefValues[3]) > 0;
                }
            }

            FontStyle fontStyle = boldPref ? (italicsPref ? FontStyle.Bold | FontStyle.Italic : FontStyle.Bold) :
                                  italicsPref ? FontStyle.Italic : FontStyle.Regular;

            return new Font(stylePref, sizePref, fontStyle);
        }

        /// <summary>
        /// Saves the font that will be used to display PAQ linked notes.
        /// </summary>
        public void UpdateNotesFont(Font notesFont)
        {
            // Size is written with the current culture's decimal separator. A comma separator, as
            // in "10,5", would split into an extra field on read, so the parts would no longer
            // line up.
            string fontPref = string.Format("{0},{1},{2},{3}",
                notesFont.Name,
                notesFont.Size,
                notesFont.Bold ? 1 : 0,
                notesFont.Italic ? 1 : 0);

            PreferenceHelper.SetUserPreference(ProviderApprovalQueuePreferencesEngine.NotesFontPref, fontPref, true);
        }

        /// <summary>
        /// Gets the ordering of PAQ columns for the currently logged in user.
        /// </summary>
        public IEnumerable<SortByType> GetSortedColumns()
        {
            var sortedColumns = PreferenceHelper.GetUserPreference<string>(string.Empty, ProviderApprovalQueuePreferencesEngine.SortedColumnsPref, true);

            var defaultColumnOrder = new List<SortByType>
                {
                    SortByType.Type,
                    SortByType.Received,
                    SortByType.Patient,
                    SortByType.Provider,
                    SortByType.TaskAssigned
                };

            if (string.IsNullOrEmpty(sortedColumns))
            {
                return defaultColumnOrder;
            }

            SortByType successfulParse = default(SortByType);
            // Tokens that fail to parse are dropped, so the result may be shorter than what was
            // stored, or empty. Each Where/Select pair shares the captured variable, which is
            // valid only because LINQ runs them one element at a time in sequence.
            SortByType[] parsedSortedColumns = sortedColumns.Split(new[] { ' ' })
                .Where(col => Enum.TryParse(col, out successfulParse))
                .Select(col => successfulParse)
                .ToArray();

            return parsedSortedColumns;
        }

        /// <summary>
        /// Saves the ordering of PAQ columns for the currently logged in user.
        /// </summary>
        public void UpdateSortedColumns(IEnumerable<SortByType> columns)
        {
            // Columns are stored as their integer values separated by spaces. Enum.TryParse reads
            // the numbers back.
            string sortedColumnsPref = string.Join(" ", columns.Select(c => (int)c));
            PreferenceHelper.SetUserPreference(ProviderApprovalQueuePreferencesEngine.SortedColumnsPref, sortedColumnsPref, true);
        }

        /// <summary>
        /// Gets all of the custom rules for the currently logged in user.
        /// </summary>
        public IEnumerable<CustomRule> GetCustomRules()
        {
            return m_customRulesDataAccess.GetRules(m_practiceId, GetUserId());
        }

        /// <summary>
        /// Gets all of the quick comments for the currently logged in user.
        /// </summary>
        public IEnumerable<QuickComment> GetQuickComments()
        {
            return m_quickCommentsDataAccess.GetComments(m_practiceId, GetUserId());
        }

        /// <summary>
        /// Gets if the permissions to acceptance documents are granted for the current user
        /// </summary>
        public bool GetCanAcceptDocumentPermission()
        {
            return PAQSecurity.CanAcceptDocument();
        }

        /// <summary>
        /// Gets if the permissions to acceptance images are granted for the current user
        /// </summary>
        public bool GetCanAcceptImagePermission()
        {
            return PAQSecurity.CanAcceptImage();
        }

        /// <summary>
        /// Gets if the permissions to acceptance notes are granted for the current user
        /// </summary>
        public bool GetCanAcceptNotePermission()
        {
            return PAQSecurity.CanAcceptNote();
        }

        /// <summary>
        /// Gets if the permissions to acceptance ICS images are granted for the current user
        /// </summary>
        public bool GetCanAcceptICSImagePermission()
        {
            return PAQSecurity.CanAcceptICSImage();
        }

        /// <summary>
        /// Gets if the permissions to acceptance labs are granted for the current user
        /// </summary>
        public bool GetCanAcceptLabPermission()
        {
            return PAQSecurity.CanAcceptLab();
        }

        /// <summary>
        /// Gets if the permissions to acceptance reports are granted for the current user
        /// </summary>
        public bool GetCanAcceptReportPermission()
        {
            return PAQSecurity.CanAcceptReport();
        }

        /// <summary>
        /// Gets if the permissions to acceptance HIE documents are granted for the current user
        /// </summary>
        public bool GetCanAcceptHIEDocumentPermission()
        {
            return PAQSecurity.CanAcceptHIEDocument();
        }

        /// <summary>
        /// Gets if the permissions to rejection documents are granted for the current user
        /// </summary>
        public bool GetCanRejectDocumentPermission()
        {
            return PAQSecurity.CanRejectDocument();
        }

        /// <summary>
        /// Gets if the permissions to rejection images are granted for the current user
        /// </summary>
        public bool GetCanRejectImagePermission()
        {
            return PAQSecurity.CanRejectImage();
        }

        /// <summary>
        /// Gets if the permissions to rejection notes are granted for the current user
        /// </summary>
        public bool GetCanRejectNotePermission()
        {
            return PAQSecurity.CanRejectNote();
        }

        /// <summary>
        /// Gets if the permissions to rejection ICS images are granted for the current user
        /// </summary>
        public bool GetCanRejectICSImagePermission()
        {
            return PAQSecurity.CanRejectICSImage();
        }

        /// <summary>
        /// Gets if the permissions to rejection reports are granted for the current user
        /// </summary>
        public bool GetCanRejectReportPermission()
        {
            return PAQSecurity.CanRejectReport();
        }

        /// <summary>
        /// Gets if the permissions to rejection HIE documents are granted for the current user
        /// </summary>
        public bool GetCanRejectHIEDocumentPermission()
        {
            return PAQSecurity.CanRejectHIEDocument();
        }

        /// <summary>
        /// Gets if the permissions to reassign documents are granted for the current user
        /// </summary>
        public bool GetCanReassignDocumentPermission()
        {
            return PAQSecurity.CanReassignDocument();
        }

        /// <summary>
        /// Gets if the permissions to reassign images are granted for the current user
        /// </summary>
        public bool GetCanReassignImagePermission()
        {
            return PAQSecurity.CanReassignImage();
        }

        /// <summary>
        /// Gets if the permissions to reassign notes are granted for the current user
        /// </summary>
        public bool GetCanReassignNotePermission()
        {
            return PAQSecurity.CanReassignNote();
        }

        /// <summary>
        /// Gets if the permissions to reassign ICS images are granted for the current user
        /// </summary>
        public bool GetCanReassignICSImagePermission()
        {
            return PAQSecurity.CanReassignICSImage();
        }

        /// <summary>
        /// Gets if the permissions to reassign labs are granted for the current user
        /// </summary>
        public bool GetCanReassignLabPermission()
        {
            return PAQSecurity.CanReassignLab();
        }

        /// <summary>
        /// Gets if the permissions to reassign reports are granted for the current user
        /// </summary>
        public bool GetCanReassignReportPermission()
        {
            return PAQSecurity.CanReassignReport();
        }

        /// <summary>
        /// Gets if the permissions to reassign HIE documents are granted for the current user
        /// </summary>
        public bool GetCanReassignHIEDocumentPermission()
        {
            return PAQSecurity.CanReassignHIEDocument();
        }

        /// <summary>
        /// Gets if the permissions to view accross practices are granted for the current user
        /// </summary>
        public bool GetEditViewAcrossPracticesPermission()
        {
            return PAQSecurity.CanViewAcrossPractices();
        }

        /// <summary>
        /// Gets if the permissions to make PAQ setting changes are granted for the current user
        /// </summary>
        public bool GetEditDisplayOptionsPermission()
        {
            return PAQSecurity.CanOverrideDisplayOptions();
        }



        /// <summary>
        /// Gets the userid for current m_userId.
        /// </summary>
        private int GetUserId()
        {
            int userId = 0;
            // A user id that is not numeric becomes 0.
            int.TryParse(m_userId, out userId);
            return userId;
        }

        /// <summary>
        /// Checks if a user has a permission.
        /// </summary>
        private bool HasPermission(int permPos, int requiredPermission)
        {
            // The 'S' permission value is a bitmask, and every bit in requiredPermission must be
            // present for this to return true.
            int perm = SecurityHelper.GetPermission(permPos, 'S');
            return (perm & requiredPermission) == requiredPermission;
        }
    }
}
