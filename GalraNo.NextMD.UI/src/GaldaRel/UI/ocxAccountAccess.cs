/*
 * A WinForms control that edits the access grants one enrollment (m_Master) gives another
 * (m_Slave): either one grant on the full-access securable, or per-securable View and Send rights
 * picked in a grid, plus an optional expiration date. SetupControl first saves edits for the
 * previous pair, then loads the shared securable list, builds the grid once, collects the matching
 * grants into m_Grants and shows them through ReloadSate. The grid cells' Tag values, not their
 * displayed Values, hold the chosen rights. SaveState turns them back into grants and
 * ExportGrantsSettings writes new grant objects into both enrollments' Grants collections.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.UI
{
    #region Definitions
    internal partial class ocxAccountAccess : ocxUserControlBase
    {
        #region Events
        /// <summary>
        /// Raised by SetFullAccess with the current state of the full-access radio button.
        /// </summary>
        public delegate void evtOnModeChanged(bool fullAccessFlag);
        public delegate void evtChangesMade();

        /// <summary>
        /// m_rdoGrantFullAccess_CheckedChanged triggers this, so it fires on every change of the
        /// radio button, including changes made during setup.
        /// </summary>
        public event evtOnModeChanged OnFullModeChanged;
        /// <summary>
        /// Raised through MarkChanges, which suppresses it while SetupControl is running.
        /// </summary>
        public event evtChangesMade OnChangesMade;
        #endregion

        #region Data

        #region Members

        /// <summary>
        /// Static, so all instances share one dictionary; it is loaded from the database on the
        /// first SetupControl call and its display names are then changed in place.
        /// </summary>
        private static NGWebSecurableDictionary m_Securables;
        /// <summary>
        /// Enrollment whose Grants collection supplies the grants; its person is the EntityID of
        /// every grant this control creates.
        /// </summary>
        private NGWebEnrollment m_Master           = null;
        /// <summary>
        /// Enrollment whose person is the PersonID of the grants; it also receives copies in
        /// ExportGrantsSettings.
        /// </summary>
        private NGWebEnrollment m_Slave            = null;
        /// <summary>
        /// True when control events come from the user; SetupExpirationStatus clears it while it
        /// sets the picker and checkbox, so their handlers do not write back into m_ExpDate.
        /// </summary>
        private bool            m_UserCallFlag     = false;
        private bool            m_Expired          = false;
        /// <summary>
        /// Null means no expiration; SaveState writes this value onto every grant.
        /// </summary>
        private DateTime?       m_ExpDate			= null;
        /// <summary>
        /// Set by ReloadSate once grants are loaded; SaveState and IsValidAccessState do nothing
        /// while it is false.
        /// </summary>
        private bool            m_Updated;
        /// <summary>
        /// Working list of grants from master to slave, built by SetCurrentSetOfGrants;
        /// FindInGrants searches only this list.
        /// </summary>
        private List<NGWebGrant> m_Grants          = null;
        /// <summary>
        /// Records whether HideCalendarCtl has already laid m_cmbFake over the date picker.
        /// </summary>
        private bool            m_InitializedFlag  = false;
        /// <summary>
        /// True only while SetupControl runs, so the change events it causes do not reach
        /// OnChangesMade.
        /// </summary>
        private bool            m_SetupFlag        = false;


        #endregion

        #region Accessors
        #endregion
        #endregion

        #region Methods

        #region Constructors
        /// <summary>
        /// Starts in full-access mode with a read-only grid and no expiration date.
        /// </summary>
        public ocxAccountAccess()
        {
            InitializeComponent();

            m_chkAccessExpires.Checked      = false;
            m_dtpExpirationDate.Value       = DateTime.Now;
            m_dtpExpirationDate.Enabled     = false;
            // m_ExpDate is still null at this point, so MinDate becomes DateTime.Today.
            m_dtpExpirationDate.MinDate     = m_ExpDate.HasValue ? m_ExpDate.Value<DateTime.Now ? m_ExpDate.Value : DateTime.Now : DateTime.Today;
            m_rdoGrantFullAccess.Checked    = true;
            SetupReadOnlyGridStyle(true);
            m_Expired = false;
            m_ExpDate = null;
            m_Updated = false;
            // Set last, so the ValueChanged raised by setting the picker's Value above does not
            // copy that value into m_ExpDate.
            m_UserCallFlag = true;
            m_InitializedFlag = false;
            m_SetupFlag = false;
        }
        #endregion

        #region Accessors
        /// <summary>
        /// Public setter lets the host reset the flag; while it is false, SaveState skips writing.
        /// </summary>
        public bool Updated
        {
            get
            {
                return m_Updated;
            }

            set
            {
                m_Updated = value;
            }
        }

        #endregion

        #region Operators
        /// <summary>
        /// Finds the first grant on the full-access securable from master's person to slave's
        /// person in master's practice, and reports true only if that grant is not deleted. Any
        /// null argument gives false.
        /// </summary>
        public static bool HasFullAccessGrant(NGWebGrantsCollection coll, NGWebEnrollment master, NGWebEnrollment slave)
        {
            Predicate<NGWebGrant> findPredicat = delegate(NGWebGrant cmpData)
            { return UtilityFunctions.GuidCompare(cmpData.SecurableID, "2704CE84-C8A7-42E8-9E59-88391CFB9795")
            &&       UtilityFunctions.GuidCompare(cmpData.EntityID, master.PersonID)
            &&       UtilityFunctions.GuidCompare(cmpData.PersonID, slave.PersonID)
            &&       UtilityFunctions.GuidCompare(cmpData.NxPracticeID, master.NxPracticeID); };

            // The predicate reads master and slave only when Find runs it, so this check still
            // comes before any dereference.
            if (coll == null || master == null || slave == null)
            {
                return false;
            }

            NGWebGrant grant = coll.Find(findPredicat);
            if (grant == null)
            {
                return false;
            }
            return !grant.IsDeleted;
        }

        /// <summary>
        /// Ignores the people and the practice: it is true when the collection holds any undeleted
        /// grant on the full-access securable.
        /// </summary>
        public static bool HasFullAccessGrant(NGWebGrantsCollection coll)
        {
            Predicate<NGWebGrant> findPredicat = delegate(NGWebGrant cmpData)
            { return UtilityFunctions.GuidCompare(cmpData.SecurableID, "2704CE84-C8A7-42E8-9E59-88391CFB9795") && !cmpData.IsDeleted; };

            if (coll == null)
            {
                return false;
            }

            NGWebGrant grant = coll.Find(findPredicat);
            if (grant == null)
            {
                return false;
            }
            return !grant.IsDeleted;
        }

        /// <summary>
        /// SaveState must run before m_Master and m_Slave are replaced, because it writes the
        /// pending edits into the previous pair's enrollments.
        /// </summary>
        public void SetupControl(NGWebEnrollment master, NGWebEnrollment slave)
        {
            SaveState();
            m_SetupFlag = true;

            try
            {
                // Loaded once for all instances; later calls reuse the dictionary.
                if (m_Securables == null)
                {
                    using (ClientDatabaseConnection data = new ClientDatabaseConnection())
                    {
                        m_Securables = new NGWebSecurableDictionary(data);
                        foreach (NGWebSecurable securable in m_Securables.Values)
                        {
                            // Display names are matched after trimming and without regard to case,
                            // then replaced for the grid.
                            if (String.Compare(securable.Name.Trim(), "templates", true) == 0)
                            {
                                securable.Name = "Online Forms";
                            }
                            if (String.Compare(securable.Name.Trim(), "INSTANT MEDICAL HISTORY", StringComparison.InvariantCultureIgnoreCase) == 0)
                            {
                                securable.Name = "Interactive Medical Forms";
                            }
                        }
                    }
                }
                m_Master = master;
                m_Slave = slave;

                // Rows are built only once and are reused for every master and slave pair, since
                // the securable list never changes after loading.
                if (m_grdAccountAccess.Rows.Count == 0)
                {
                    PopulateGrid();
                }

                SetCurrentSetOfGrants();
                ReloadSate();
            }
            catch (Exception e)
            {
                // Forces the error to be shown to the user for this exception only, then restores
                // the caller's setting.
                bool showGui = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
                ExceptionHandler.ShowGUI = showGui;
            }

            // Placed after the catch so the flag is also cleared when setup fails.
            m_SetupFlag = false;
        }


        /// <summary>
        /// Pushes the radio, grid and expiration choices into m_Grants, then into both enrollments.
        /// It does nothing until ReloadSate has run.
        /// </summary>
        public void SaveState()
        {
            if (m_Grants == null || !Updated)
            {
                return;
            }

            bool fullAccessFlag = m_rdoGrantFullAccess.Checked;
            NGWebGrant fullAccessGrant;

            // In full mode, ensures a full-access grant exists and is active; a new one is created
            // as Pending with the current expiration date.
            if (fullAccessFlag)
            {
                fullAccessGrant = FindInGrants("2704CE84-C8A7-42E8-9E59-88391CFB9795");
                if (fullAccessGrant == null)
                {
                    fullAccessGrant = new NGWebGrant(
                            m_Master.Person.Id,
                            m_Slave.Person.Id,
                            "2704CE84-C8A7-42E8-9E59-88391CFB9795",
                            m_Master.NxPracticeID,
                            String.Empty,
                            NGWebGrant.AccessLevelType.Full,
                            m_ExpDate,
                            null,
                            NGWebGrant.StatusType.Pending);
                    m_Grants.Add(fullAccessGrant);
                }
                else
                {
                        fullAccessGrant.IsDeleted = false;
                }
          }
            // Only one mode stays active: the full-access grant is deleted in partial mode, every
            // other grant is deleted in full mode, and all grants take m_ExpDate.
            foreach (NGWebGrant grant in m_Grants)
            {
                if(UtilityFunctions.GuidCompare(grant.SecurableID, "2704CE84-C8A7-42E8-9E59-88391CFB9795"))
                    grant.IsDeleted = !fullAccessFlag;
                else
                    grant.IsDeleted = fullAccessFlag;

                grant.ExpirationDate = m_ExpDate;
            }

            // The grid is skipped only when full mode is chosen and the full-access grant is the
            // only grant. Otherwise every row's level is written, even in full mode, where those
            // grants stay deleted.
            if (m_Grants.Count != 1
            || !UtilityFunctions.GuidCompare(m_Grants[0].SecurableID, "2704CE84-C8A7-42E8-9E59-88391CFB9795")
            || !fullAccessFlag)
            {
                foreach (DataGridViewRow row in m_grdAccountAccess.Rows)
                {
                    // PopulateGrid stores each row's securable Id in its Tag.
                    string          securableId      = row.Tag.ToString();
                    NGWebGrant.AccessLevelType accessLevel = GetRowAccesType(row);
                    NGWebGrant      grant            = FindInGrants(securableId);
                    if (grant != null)
                    {
                        grant.AccessLevel = accessLevel;
                    }
                    else
                    {
                        // Every row without a grant gets one, even at level None.
                        NGWebGrant newGrant = new NGWebGrant(
                            m_Master.Person.Id,
                            m_Slave.Person.Id,
                            securableId,
                            m_Master.NxPracticeID,
                            String.Empty,
                            accessLevel,
                            m_ExpDate,
                            null,
                            NGWebGrant.StatusType.Pending);
                        // In full mode the new grant starts deleted, like the other per-securable
                        // grants above.
                        newGrant.IsDeleted = fullAccessFlag;
                        m_Grants.Add(newGrant);
                    }
                }
            }
            ExportGrantsSettings();
 
        }

        private void MarkChanges()
        {
            if ( m_SetupFlag )
            {
                return;
            }
            if (OnChangesMade != null)
            {
                OnChangesMade();
            }
        }

        /// <summary>
        /// Setting Checked raises CheckedChanged, which makes the grid read-only and calls
        /// MarkChanges; nothing happens while the radio button is disabled.
        /// </summary>
        public void MarkFullAccess()
        {
            if (m_rdoGrantFullAccess.Enabled)
            {
                m_rdoGrantFullAccess.Checked = true;
            }
        }

        /// <summary>
        /// The grid is read-only in full mode and editable in partial mode.
        /// </summary>
        private void SetFullAccess()
        {
            SetupReadOnlyGridStyle(m_rdoGrantFullAccess.Checked);
            if (OnFullModeChanged != null)
            {
                OnFullModeChanged(m_rdoGrantFullAccess.Checked);
            }
        }

        /// <summary>
        /// Adds one row per securable that is neither global nor the excluded Id. Its three cells
        /// match the Grant, View and Send columns.
        /// </summary>
        private void PopulateGrid()
        {
            if(m_Securables == null)
                return;
            DataGridViewRow row;
            DataGridViewTextBoxCell cell;
            DataGridViewCheckBoxCell checkBoxCell;
            DataGridViewCheckBoxCell enabledCheckBoxCell;
            foreach (NGWebSecurable item in m_Securables.Values)
            {
                if (!item.IsGlobal && !UtilityFunctions.GuidCompare(item.Id, "3424704C-741B-4731-A5CC-77EDB98B02A0"))
                {
                    row = new DataGridViewRow();
                    row.Tag = item.Id;
                    cell = new DataGridViewTextBoxCell();
                    cell.Value = item.Name;

                    checkBoxCell = new DataGridViewCheckBoxCell();
                    checkBoxCell.ThreeState = false;
                    checkBoxCell.ValueType = typeof(System.Boolean);
                    checkBoxCell.TrueValue = true;
                    checkBoxCell.FalseValue = false;

                    enabledCheckBoxCell = new DataGridViewCheckBoxCell();
                    enabledCheckBoxCell.ThreeState = false;
                    enabledCheckBoxCell.ValueType = typeof(System.Boolean);
                    enabledCheckBoxCell.TrueValue = true;
                    enabledCheckBoxCell.FalseValue = false;

                    row.Cells.Add(cell);
                    row.Cells.Add(checkBoxCell);
                    row.Cells.Add(enabledCheckBoxCell);

                    m_grdAccountAccess.Rows.Add(row);
                }
            }
        }

        /// <summary>
        /// Grid column indexes; column 0 holds the securable name.
        /// </summary>
        private enum enumCellsIndexes
        {
            enRead = 1,
            enSend,
        }

        /// <summary>
        /// Case-sensitive: only "Full" and "View" are recognized, and any other text, null
        /// included, maps to None.
        /// </summary>
        private NGWebGrant.AccessLevelType ConvertAccessLevelType(String level)
        {
            NGWebGrant.AccessLevelType retVal = NGWebGrant.AccessLevelType.None;
            switch (level)
            {
                case "Full":
                    retVal = NGWebGrant.AccessLevelType.Full;
                    break;

                case "View":
                    retVal = NGWebGrant.AccessLevelType.View;
                    break;

                default:
                    retVal = NGWebGrant.AccessLevelType.None;
                    break;

            }

            return retVal;
        }

        /// <summary>
        /// Inverse mapping; None and any level other than Full or View give "None".
        /// </summary>
        private String ConvertAccessLevelType(NGWebGrant.AccessLevelType level)
        {
            String retVal = String.Empty;
            switch (level)
            {
                case NGWebGrant.AccessLevelType.Full:
                    retVal = "Full";
                    break;

                case NGWebGrant.AccessLevelType.View:
                    retVal = "View";
                    break;

                default:
                    retVal = "None";
                    break;

            }

            return retVal;
        }

        /// <summary>
        /// Returns the first grant in m_Grants for the securable, or null before any grants are
        /// loaded.
        /// </summary>
        private NGWebGrant FindInGrants(String securableID)
        {
            if (m_Grants == null)
            {
                return null;
            }
            Predicate<NGWebGrant> findPredicat = delegate(NGWebGrant cmpData)
                { return UtilityFunctions.GuidCompare(cmpData.SecurableID, securableID); };

            return m_Grants.Find(findPredicat);
        }

        private NGWebGrant FindIdInGrants(String grantId, NGWebGrantsCollection grantsSet)
        {
            if (grantsSet == null)
            {
                return null;
            }

            Predicate<NGWebGrant> findPredicat = delegate(NGWebGrant cmpData)
            { return UtilityFunctions.GuidCompare(cmpData.Id, grantId); };

            return grantsSet.Find(findPredicat);
        }
        /// <summary>
        /// Returns -1 when the collection is null or holds no grant with that Id.
        /// </summary>
        private int FindIndexOfGrant(String grantId, NGWebGrantsCollection grantsSet)
        {
            if (grantsSet == null)
            {
                return - 1;
            }
            Predicate<NGWebGrant> findPredicat = delegate(NGWebGrant cmpData)
            { return UtilityFunctions.GuidCompare(cmpData.Id, grantId); };

            return grantsSet.FindIndex(findPredicat);
        }
 
        /// <summary>
        /// Keeps master's grants from master's person to slave's person in master's practice,
        /// except those on the excluded securable.
        /// </summary>
        private void SetCurrentSetOfGrants()
        {
             Predicate<NGWebGrant> findPredicat = delegate ( NGWebGrant cmpData )
            { return UtilityFunctions.GuidCompare(cmpData.EntityID, m_Master.Person.Id)
            &&       UtilityFunctions.GuidCompare(cmpData.PersonID, m_Slave.Person.Id)
            &&       UtilityFunctions.GuidCompare(cmpData.NxPracticeID, m_Master.NxPracticeID)
            &&       !UtilityFunctions.GuidCompare(cmpData.SecurableID, "DAA7EB16-F222-42D3-9143-B427D79865FE"); };

             m_Grants = m_Master.Grants.FindAll(findPredicat);
            // A null result becomes an empty list, so later code can iterate without checks.
            if (m_Grants == null)
            {
                m_Grants = new List<NGWebGrant>();
            }

        }
 
        /// <summary>
        /// Writes both the shown Value and the Tag: View checks only the first box, Full checks
        /// both, and null or None clears both. Any other level leaves the row unchanged.
        /// </summary>
        private void SetRowAccesType(DataGridViewRow row, NGWebGrant grant)
        {
            if (row == null)
            {
                return;
            }
            
            if (grant != null)
            {
                if (grant.AccessLevel == NGWebGrant.AccessLevelType.View)
                {
                    row.Cells[(int)enumCellsIndexes.enRead].Value = true;
                    row.Cells[(int)enumCellsIndexes.enSend].Value = false;

                    row.Cells[(int)enumCellsIndexes.enRead].Tag = true;
                    row.Cells[(int)enumCellsIndexes.enSend].Tag = null;
                }
                if (grant.AccessLevel == NGWebGrant.AccessLevelType.Full)
                {
                    row.Cells[(int)enumCellsIndexes.enRead].Value = true;
                    row.Cells[(int)enumCellsIndexes.enSend].Value = true;
                    row.Cells[(int)enumCellsIndexes.enRead].Tag = true;
                    row.Cells[(int)enumCellsIndexes.enSend].Tag = true;
                }
            }
            if (grant == null || grant.AccessLevel == NGWebGrant.AccessLevelType.None)
            {
                row.Cells[(int)enumCellsIndexes.enRead].Value = false;
                row.Cells[(int)enumCellsIndexes.enSend].Value = false;

                row.Cells[(int)enumCellsIndexes.enRead].Tag = null;
                row.Cells[(int)enumCellsIndexes.enSend].Tag = null;
            }
        }

        /// <summary>
        /// Reads Tags because SetupReadOnlyGridStyle forces the Values to false in full mode. Send
        /// outranks View, so a row with both set gives Full.
        /// </summary>
        private NGWebGrant.AccessLevelType GetRowAccesType(DataGridViewRow row)
        {
            if (row == null)
            {
                return NGWebGrant.AccessLevelType.None;
            }

            bool readFlag = row.Cells[(int)enumCellsIndexes.enRead].Tag != null;
            bool sendFlag = row.Cells[(int)enumCellsIndexes.enSend].Tag != null;

            if (sendFlag)
            {
                return NGWebGrant.AccessLevelType.Full;
            }
            if (readFlag)
            {
                return NGWebGrant.AccessLevelType.View;
            }
            return NGWebGrant.AccessLevelType.None;
        }

        /// <summary>
        /// Shows m_Grants in the grid, the radio buttons and the expiration controls.
        /// </summary>
        private void ReloadSate()
        {
            bool isSetExpDate = false;

            if (m_Grants == null)
            {
                return;
            }
            // Marks the control as loaded, which enables SaveState and IsValidAccessState.
            m_Updated = true;
            foreach (DataGridViewRow row in m_grdAccountAccess.Rows)
            {
                String    securableId  = row.Tag.ToString();
                NGWebGrant grant = FindInGrants(securableId);
                SetRowAccesType(row, grant);

                // The expiration date comes from the first row in grid order that has a grant.
                if (!isSetExpDate && grant != null)
                {
                    isSetExpDate = true;
                    m_ExpDate = grant.ExpirationDate;
                }
            }
            NGWebGrant fullAccessGrant = FindInGrants("2704CE84-C8A7-42E8-9E59-88391CFB9795");
            // Having no grants at all counts as full access, so a new relationship starts in full
            // mode.
            bool fullAccessFlag = (m_Grants == null)
            ||(m_Grants.Count == 0)
            ||(fullAccessGrant != null && !fullAccessGrant.IsDeleted);
            m_rdoGrantFullAccess.Checked = fullAccessFlag;
            m_rdoManuallyConfigAccess.Checked = !fullAccessFlag;

            // When no row had a grant, the date falls back to the full-access grant, or to no
            // expiration.
            if (!isSetExpDate)
            {
                if (fullAccessGrant != null)
                {
                    m_ExpDate = fullAccessGrant.ExpirationDate;
                }   
                else
                {
                    m_ExpDate = null;
                }
            }
            
            m_grdAccountAccess.ClearSelection();
            // Called directly because setting Checked raises no event when the value is unchanged,
            // and the read-only style must be based on the Tags just set.
            SetFullAccess();
            SetupExpirationStatus();
        }

        /// <summary>
        /// Brings the checkbox, picker and cover combo into line with m_ExpDate and sets m_Expired.
        /// </summary>
        private void SetupExpirationStatus()
        {
            // Compares dates only; a date of yesterday is expired, while a date of today is not.
            m_Expired = m_ExpDate.HasValue && m_ExpDate.Value.Date < DateTime.Now.Date;
            bool tempUserCallFlag = m_UserCallFlag;
            m_UserCallFlag = false;
            // With no date, the fake combo is shown over the picker.
            HideCalendarCtl(!m_ExpDate.HasValue);

            if( m_ExpDate.HasValue )
            {
                m_dtpExpirationDate.Format = DateTimePickerFormat.Short;
                // MinDate is lowered to a past stored date so the Value below stays in range. For
                // example, a date ten days ago becomes MinDate itself, while a future date leaves
                // MinDate at now.
                m_dtpExpirationDate.MinDate = m_ExpDate.Value<DateTime.Now ? m_ExpDate.Value : DateTime.Now;
                m_dtpExpirationDate.Value = m_ExpDate.Value;
            }

            if( m_Expired )
            {
                m_chkAccessExpires.Checked   = true;
                m_dtpExpirationDate.Enabled  = true;
            }
            else
            {
                 // When the date is not expired, the checkbox and the picker's Enabled state both
                 // follow whether a date exists.
                 m_dtpExpirationDate.Enabled = m_chkAccessExpires.Checked = m_ExpDate.HasValue;
            }

            // Restores the caller's flag instead of forcing it back to true.
            m_UserCallFlag  = tempUserCallFlag;
        }

        /// <summary>
        /// Each grant in m_Grants replaces the entry with the same Id in the master's and the
        /// slave's Grants, or is added to them; each collection gets its own new NGWebGrant built
        /// from it.
        /// </summary>
        private void ExportGrantsSettings()
        {
            int index;
            foreach (NGWebGrant grant in m_Grants)
            {
                index = FindIndexOfGrant(grant.Id, m_Master.Grants);
                if (index >= 0)
                {
                    m_Master.Grants[index] = new NGWebGrant(grant);
                }
                else
                {
                    m_Master.Grants.Add(new NGWebGrant(grant));
                }
                
                index = FindIndexOfGrant(grant.Id, m_Slave.Grants);
                if (index >= 0)
                {
                    m_Slave.Grants[index] = new NGWebGrant(grant);
                }
                else
                {
                    m_Slave.Grants.Add(new NGWebGrant(grant));
                }
            }
        }
        #endregion

        #region Routed Events
        /// <summary>
        /// Hooked here rather than in InitializeComponent; each Load adds another handler.
        /// </summary>
        private void ocxAccountAccess_Load(object sender, EventArgs e)
        {
            m_grdAccountAccess.CellContentClick += new DataGridViewCellEventHandler(m_grdAccountAccess_CellContentClick);
        }

        /// <summary>
        /// Only user edits update m_ExpDate; MarkChanges runs either way, and its own setup check
        /// still applies.
        /// </summary>
        private void m_dtpExpirationDate_ValueChanged(object sender, EventArgs e)
        {
            if (m_UserCallFlag)
            {
                m_ExpDate = m_dtpExpirationDate.Value;
				//10898 must set time to midnight
                if (m_ExpDate.HasValue)
                    m_ExpDate = m_ExpDate.Value.Subtract(m_ExpDate.Value.TimeOfDay);
                SetupExpirationStatus();
            }
            MarkChanges();
        }

        /// <summary>
        /// Checking the box starts the expiration at the current moment and opens the picker;
        /// unchecking it removes the expiration.
        /// </summary>
        private void m_chkAccessExpirationDate_CheckedChanged(object sender, EventArgs e)
        {
            if (m_UserCallFlag)
            {
                m_dtpExpirationDate.Enabled = m_chkAccessExpires.Checked;
                if(m_chkAccessExpires.Checked) 
                {
                    m_ExpDate = DateTime.Now;
                    m_dtpExpirationDate.Refresh();
                    HideCalendarCtl( false );
                    SetupExpirationStatus();
                    m_dtpExpirationDate.Focus();
                }
                else {
                    m_ExpDate = null;
                    SetupExpirationStatus();
                }
                MarkChanges();
            }
        }

         private void m_rdoManuallyConfigAccess_CheckedChanged(object sender, EventArgs e)
        {
            MarkChanges();
        }

        private void m_rdoGrantFullAccess_CheckedChanged(object sender, EventArgs e)
        {
            SetFullAccess();
            MarkChanges();
        }

        /// <summary>
        /// Any click in the grid switches off full mode before the click is handled.
        /// </summary>
        private void m_grdAccountAccess_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (m_rdoGrantFullAccess.Checked)
            {
                m_rdoGrantFullAccess.Checked = false;
            }
            // Header clicks have a row index of -1.
            if (e.RowIndex < 0)
            {
                return;
            }
            // adjusting corresponding tags
            int colIndex = e.ColumnIndex;
            DataGridViewRow row = m_grdAccountAccess.Rows[e.RowIndex];
            if (row == null)
            {
                return;
            }
            // Clicks on the name column change no rights.
            if (colIndex < (int)enumCellsIndexes.enRead)
            {
                return;
            }
            // EditedFormattedValue gives the checkbox's new state before the edit is committed, so
            // the Tag follows the click.
            if ((bool)row.Cells[colIndex].EditedFormattedValue)
            { 
                row.Cells[colIndex].Tag = true;
            }
            else
            {
                row.Cells[colIndex].Tag = null;
            }

            // Keeps Send implying View: checking Send also checks View, and unchecking View also
            // clears Send.
            if (colIndex == (int)enumCellsIndexes.enSend)
            {
                if ((bool)row.Cells[colIndex].EditedFormattedValue)
                {                    
                    row.Cells[(int)enumCellsIndexes.enRead].Tag = true;
                    row.Cells[(int)enumCellsIndexes.enRead].Value = true;
                }
            }
            else if( colIndex == (int)enumCellsIndexes.enRead
                     && !(bool)row.Cells[colIndex].EditedFormattedValue)
            {
                row.Cells[(int)enumCellsIndexes.enSend].Tag = null;
                row.Cells[(int)enumCellsIndexes.enSend].Value = false;                
            }
            MarkChanges();
        }        
        #endregion

        #endregion

        /// <summary>
        /// In read-only mode every checkbox is shown unchecked, while the Tags keep the rights, so
        /// leaving read-only mode restores the checks from the Tags.
        /// </summary>
        private void SetupReadOnlyGridStyle(bool readOnlyFlag)
        {
			m_grdAccountAccess.Enabled       = !readOnlyFlag;
			m_grdAccountAccess.ReadOnly      = readOnlyFlag;
			foreach (DataGridViewRow row in m_grdAccountAccess.Rows)
			{
				row.Cells[(int)enumCellsIndexes.enRead].Value = readOnlyFlag ? false : ( row.Cells[(int)enumCellsIndexes.enRead].Tag != null );
				row.Cells[(int)enumCellsIndexes.enSend].Value = readOnlyFlag ? false : ( row.Cells[(int)enumCellsIndexes.enSend].Tag != null );

				// Pushes the new values into any cell currently in edit mode.
				m_grdAccountAccess.RefreshEdit();
			}
			m_grdAccountAccess.Refresh();
        }

        /// <summary>
        /// The first call places m_cmbFake over the date picker; after that the call only shows or
        /// hides it.
        /// </summary>
        private void HideCalendarCtl( bool hideFlag )
        {
            if( !m_InitializedFlag )
            {
                m_cmbFake.Left = m_dtpExpirationDate.Left;
                m_cmbFake.Top  = m_dtpExpirationDate.Top;
                m_cmbFake.Width = m_dtpExpirationDate.Width;
                m_InitializedFlag = true;
            }
            m_cmbFake.Visible = hideFlag;
       }

        /// <summary>
        /// Checked only once grants are loaded and partial access is chosen: at least one row must
        /// have View or Send checked. Otherwise msg names the patient.
        /// </summary>
        public bool IsValidAccessState(String patientName, out String msg)
        {
            bool retVal = true;
            msg = String.Empty;

            if( Updated && m_rdoManuallyConfigAccess.Checked)
            {
                retVal = false;
                foreach( DataGridViewRow row in m_grdAccountAccess.Rows )
                {
                    // Reads the displayed Values of columns 1 and 2, which match the Tags in
                    // partial mode.
                    if((bool)row.Cells[1].Value || (bool)row.Cells[2].Value)
                    {
                        retVal = true;
                        break;
                    }
                }

                if( !retVal )
                {
                    msg = String.Format("No module was selected for Partial Access of {0}.\r\nWith current setting the proxy/dependant releation is not functional.", patientName);
                }
            }
            
            return retVal;
        }
    }
    #endregion
}

#region Auto Generated Code
namespace GalraNo.GaldaRel.UI
{
	partial class ocxAccountAccess
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose( bool disposing )
		{
			// components holds designer-created components and is disposed only on an explicit
			// Dispose.
			if( disposing && ( components != null ) )
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.m_chkAccessExpires = new System.Windows.Forms.CheckBox();
            this.m_dtpExpirationDate = new System.Windows.Forms.DateTimePicker();
            this.m_rdoManuallyConfigAccess = new System.Windows.Forms.RadioButton();
            this.m_rdoGrantFullAccess = new System.Windows.Forms.RadioButton();
            this.m_grdAccountAccess = new System.Windows.Forms.DataGridView();
            this.Grant = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.View = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.Send = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.m_cmbFake = new System.Windows.Forms.ComboBox();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdAccountAccess)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // m_chkAccessExpires
            // 
            this.m_chkAccessExpires.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_chkAccessExpires.AutoSize = true;
            this.m_chkAccessExpires.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_chkAccessExpires.Location = new System.Drawing.Point(177, 3);
            this.m_chkAccessExpires.Name = "m_chkAccessExpires";
            this.m_chkAccessExpires.Size = new System.Drawing.Size(115, 17);
            this.m_chkAccessExpires.TabIndex = 2;
            this.m_chkAccessExpires.Text = "Access expires on:";
            this.m_chkAccessExpires.UseVisualStyleBackColor = true;
            this.m_chkAccessExpires.CheckedChanged += new System.EventHandler(this.m_chkAccessExpirationDate_CheckedChanged);
            // 
            // m_dtpExpirationDate
            // 
            this.m_dtpExpirationDate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_dtpExpirationDate.CustomFormat = "MM/dd/yyyy";
            this.m_dtpExpirationDate.Enabled = false;
            this.m_dtpExpirationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.m_dtpExpirationDate.Location = new System.Drawing.Point(195, 24);
            this.m_dtpExpirationDate.Name = "m_dtpExpirationDate";
            this.m_dtpExpirationDate.Size = new System.Drawing.Size(90, 20);
            this.m_dtpExpirationDate.TabIndex = 3;
            this.m_dtpExpirationDate.Value = new System.DateTime(2008, 1, 28, 0, 0, 0, 0);
            this.m_dtpExpirationDate.ValueChanged += new System.EventHandler(this.m_dtpExpirationDate_ValueChanged);
            // 
            // m_rdoManuallyConfigAccess
            // 
            this.m_rdoManuallyConfigAccess.AutoSize = true;
            this.m_rdoManuallyConfigAccess.Location = new System.Drawing.Point(3, 24);
            this.m_rdoManuallyConfigAccess.Name = "m_rdoManuallyConfigAccess";
            this.m_rdoManuallyConfigAccess.Size = new System.Drawing.Size(91, 17);
            this.m_rdoManuallyConfigAccess.TabIndex = 1;
            this.m_rdoManuallyConfigAccess.Text = "Partial access";
            this.m_rdoManuallyConfigAccess.UseVisualStyleBackColor = true;
            this.m_rdoManuallyConfigAccess.CheckedChanged += new System.EventHandler(this.m_rdoManuallyConfigAccess_CheckedChanged);
            // 
            // m_rdoGrantFullAccess
            // 
            this.m_rdoGrantFullAccess.AutoSize = true;
            this.m_rdoGrantFullAccess.Checked = true;
            this.m_rdoGrantFullAccess.Location = new System.Drawing.Point(3, 3);
            this.m_rdoGrantFullAccess.Name = "m_rdoGrantFullAccess";
            this.m_rdoGrantFullAccess.Size = new System.Drawing.Size(78, 17);
            this.m_rdoGrantFullAccess.TabIndex = 0;
            this.m_rdoGrantFullAccess.TabStop = true;
            this.m_rdoGrantFullAccess.Text = "Full access";
            this.m_rdoGrantFullAccess.UseVisualStyleBackColor = true;
            this.m_rdoGrantFullAccess.CheckedChanged += new System.EventHandler(this.m_rdoGrantFullAccess_CheckedChanged);
            // 
            // m_grdAccountAccess
            // 
            this.m_grdAccountAccess.AllowUserToAddRows = false;
            this.m_grdAccountAccess.AllowUserToDeleteRows = false;
            this.m_grdAccountAccess.AllowUserToResizeColumns = false;
            this.m_grdAccountAccess.AllowUserToResizeRows = false;
            this.m_grdAccountAccess.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_grdAccountAccess.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.m_grdAccountAccess.BackgroundColor = System.Drawing.SystemColors.Window;
            this.m_grdAccountAccess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.m_grdAccountAccess.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.m_grdAccountAccess.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Grant,
            this.View,
            this.Send});
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.m_grdAccountAccess.DefaultCellStyle = dataGridViewCellStyle2;
            this.m_grdAccountAccess.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.m_grdAccountAccess.Enabled = false;
            this.m_grdAccountAccess.Location = new System.Drawing.Point(3, 57);
            this.m_grdAccountAccess.MultiSelect = false;
            this.m_grdAccountAccess.Name = "m_grdAccountAccess";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.m_grdAccountAccess.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.m_grdAccountAccess.RowHeadersVisible = false;
            this.m_grdAccountAccess.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black;
            this.m_grdAccountAccess.RowsDefaultCellStyle = dataGridViewCellStyle4;
            this.m_grdAccountAccess.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.m_grdAccountAccess.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.m_grdAccountAccess.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.m_grdAccountAccess.Size = new System.Drawing.Size(282, 176);
            this.m_grdAccountAccess.TabIndex = 4;
            // 
            // Grant
            // 
            this.Grant.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Grant.FillWeight = 160.4679F;
            this.Grant.HeaderText = "Grant";
            this.Grant.Name = "Grant";
            this.Grant.ReadOnly = true;
            // 
            // View
            // 
            this.View.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.View.FillWeight = 56.81672F;
            this.View.HeaderText = "View";
            this.View.Name = "View";
            this.View.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.View.Width = 50;
            // 
            // Send
            // 
            this.Send.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Send.FillWeight = 82.7154F;
            this.Send.HeaderText = "Send/Complete";
            this.Send.Name = "Send";
            this.Send.Width = 90;
            // 
            // m_cmbFake
            // 
            this.m_cmbFake.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_cmbFake.Enabled = false;
            this.m_cmbFake.FormattingEnabled = true;
            this.m_cmbFake.Location = new System.Drawing.Point(134, 23);
            this.m_cmbFake.Name = "m_cmbFake";
            this.m_cmbFake.Size = new System.Drawing.Size(55, 21);
            this.m_cmbFake.TabIndex = 5;
            this.m_cmbFake.Visible = false;
            // 
            // ocxAccountAccess
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_cmbFake);
            this.Controls.Add(this.m_grdAccountAccess);
            this.Controls.Add(this.m_chkAccessExpires);
            this.Controls.Add(this.m_dtpExpirationDate);
            this.Controls.Add(this.m_rdoManuallyConfigAccess);
            this.Controls.Add(this.m_rdoGrantFullAccess);
            this.Name = "ocxAccountAccess";
            this.Padding = new System.Windows.Forms.Padding(10);
            this.Size = new System.Drawing.Size(288, 237);
            this.Load += new System.EventHandler(this.ocxAccountAccess_Load);
            ((System.ComponentModel.ISupportInitialize)(this.m_grdAccountAccess)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}

		#endregion

		
		private System.Windows.Forms.CheckBox      m_chkAccessExpires;
		private System.Windows.Forms.DateTimePicker        m_dtpExpirationDate;
        private System.Windows.Forms.RadioButton m_rdoManuallyConfigAccess;
        private System.Windows.Forms.RadioButton m_rdoGrantFullAccess;
        private System.Windows.Forms.DataGridView m_grdAccountAccess;
        private System.Windows.Forms.DataGridViewTextBoxColumn Grant;
        private System.Windows.Forms.DataGridViewCheckBoxColumn View;
        private System.Windows.Forms.DataGridViewCheckBoxColumn Send;
        /// <summary>
        /// Disabled and hidden by the designer; HideCalendarCtl shows it over the date picker when
        /// there is no expiration date.
        /// </summary>
        private System.Windows.Forms.ComboBox m_cmbFake;
	}
	#endregion
}
