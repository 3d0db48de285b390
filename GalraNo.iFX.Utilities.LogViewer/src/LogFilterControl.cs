/*
 * Hosts a filter bar in which registered search criteria appear as editor controls inside a flow
 * layout. Criteria are registered by name, shown on demand through the Add Criteria menu or in
 * bulk when the bar is first expanded, and dropped again when their editor raises its close event.
 * Two name-keyed lists stay in step: one holds every registered criterion, the other holds only
 * those currently shown. Search, or the Return key, raises an event carrying the criteria read
 * back from the visible editors.
 */
namespace GalraNo.iFX.Utilities.LogViewer {

  using System;
  using System.Collections;
  using System.Collections.Generic;
  using System.Drawing;
  using System.Linq;
  using System.Windows.Forms;

  public partial class LogFilterControl : UserControl {

    #region Delegates

    public delegate void CollapseEventHandler(object sender, bool collapsed);
    public event CollapseEventHandler CollapseEvent;

    public delegate void SearchClickedEventHandler(object sender, SearchCriteria[] sca);
    public event SearchClickedEventHandler SearchClickedEvent;

    public delegate void CriteriaChangedEventHandler(object sender, SearchCriteria sc);
    public event CriteriaChangedEventHandler CriteriaChangedEvent;

    #endregion Delegates

    #region Fields

    /// <summary>
    /// Set in the constructor and on each collapse; expanding restores only its height, so the
    /// width stays whatever it is at that moment.
    /// </summary>
    private Size _expandedSize = Size.Empty;
    private readonly SortedList<string, SearchCriteria> _allSearchCriteria = new SortedList<string, SearchCriteria>();
    /// <summary>
    /// Names of criteria that currently have an editor; checking it stops a criterion from
    /// appearing twice and from being offered again in the Add Criteria menu.
    /// </summary>
    private readonly SortedList<string, SearchCriteria> _selectedSearchCriteria = new SortedList<string, SearchCriteria>();

    #endregion Fields

    #region Constructors

    public LogFilterControl() {
      InitializeComponent();

      _expandedSize = this.Size;

      // Places the label at half the X distance between the Search and Add Criteria labels; with
      // the designer values (541 - 6) / 2 gives 267 after integer division.
      this.FilterByLabel.Location = new Point(Convert.ToInt32((this._searchLabel.Location.X - this._addCriteriaButton.Location.X) / 2), this.FilterByLabel.Location.Y);

      this.gradientPanel1.Resize += new EventHandler(gradientPanel1Resize);
    }

    #endregion Constructors

    #region Event Handlers

    /// <summary>
    /// The Search label is anchored to the right, so its X moves when the panel is resized and the
    /// midpoint has to be worked out again.
    /// </summary>
    void gradientPanel1Resize(object sender, EventArgs e) {
      this.FilterByLabel.Location = new Point(Convert.ToInt32((this._searchLabel.Location.X - this._addCriteriaButton.Location.X) / 2), this.FilterByLabel.Location.Y);
    }
    
    /// <summary>
    /// Offers only registered criteria that have no editor yet; when all of them are shown, the
    /// menu opens with no items.
    /// </summary>
    private void OnAddCriteriaClicked(object sender, EventArgs e) {
      ContextMenuStrip cms = new ContextMenuStrip();

      // Populate Context menu items with available search criteria
      foreach (SearchCriteria sc in _allSearchCriteria.Values) {
        if (!_selectedSearchCriteria.Keys.Contains(sc.Name)) {
          ToolStripMenuItem tsmi = new ToolStripMenuItem(sc.Name, null, OnSearchCriteriaMenuItemClicked) { Tag = sc };
          cms.Items.Add(tsmi);
        }
      }

      cms.Show(Cursor.Position);
    }

    private void OnSearchCriteriaMenuItemClicked(object sender, EventArgs e) {
      // The Tag holds the criterion that was attached when the menu item was built.
      SearchCriteria sc = (SearchCriteria)(sender as ToolStripMenuItem).Tag;
      AddCriteriaToControl(sc);
    }
    
    /// <summary>
    /// Removing the name from the selected list makes the criterion available in the Add Criteria
    /// menu again.
    /// </summary>
    private void OnCriteriaClosed(object sender, EventArgs e) {
      try {
        FilterCriteriaControl fcc = (sender as FilterCriteriaControl);
        this._criteriaFlowLayoutControl.Controls.Remove(fcc);
        this._selectedSearchCriteria.Remove(fcc.SearchCriteria.Name);
        (sender as Control).Dispose();
      }
      catch (Exception) {}
    }

    private void OnCollapseClicked(object sender, EventArgs e) {}

    /// <summary>
    /// Sends a fresh snapshot built by the SearchCriteria property; when nothing has subscribed,
    /// the click does nothing.
    /// </summary>
    private void OnSearchClicked(object sender, EventArgs e) {
      if (this.SearchClickedEvent != null)
        this.SearchClickedEvent(this, SearchCriteria);
    }
    
    private void OnCriteriaScrolled(object sender, ScrollEventArgs e) {
      try {
        this._criteriaFlowLayoutControl.Invalidate();
      }
      catch (Exception) {}
    }

    #endregion Event Handlers

    #region Methods

    /// <summary>
    /// Runs only when the flow layout is empty, so expanding again after every editor has been
    /// closed adds all registered criteria back.
    /// </summary>
    private void DisplayInitialCriteriaView() {
      try {
        // Already inited, hence exit and forget.
        if (this._criteriaFlowLayoutControl.Controls.Count > 0) return;

        // Add All available criteria into control
        foreach (SearchCriteria sc in _allSearchCriteria.Values) {
          AddCriteriaToControl(sc);
        }
      }
      catch (Exception ex) {
        throw new Exception("Fail to display initial criteria view", ex);
      }
    }

    public void AddSearchCriteria(SearchCriteria sc) {
      try {
        // A duplicate or null name makes SortedList.Add throw, and that exception is wrapped
        // below.
        this._allSearchCriteria.Add(sc.Name, sc);
      }
      catch (Exception ex) {
        throw new Exception("Fail to add search criteria", ex);
      }
    }

    private void AddCriteriaToControl(SearchCriteria sc) {
      try {
        if (this._selectedSearchCriteria.Keys.Contains(sc.Name))
          return;

        LogFilterControlTypeEnum ctrlType;

        // Matches exact names: the two DateTime names get a date picker, "Level" gets a combo box,
        // and any other name gets a text box.
        switch (sc.Name) {
          case "DateTime From":
          case "DateTime To":
            ctrlType = LogFilterControlTypeEnum.DatetimePicker;
            break;
          case "Level":
            ctrlType = LogFilterControlTypeEnum.ComboBox;
            break;
          default:
            ctrlType = LogFilterControlTypeEnum.TextBox;
            break;
        }

        FilterCriteriaControl fcc = new FilterCriteriaControl(ctrlType) { SearchCriteria = sc };
        fcc.CloseClickedEvent += new FilterCriteriaControl.CloseClickedEventHandler(OnCriteriaClosed);

        this._criteriaFlowLayoutControl.Controls.Add(fcc);
        // Recorded only after the editor has been added, so a failure earlier in this block leaves
        // the name free.
        this._selectedSearchCriteria.Add(sc.Name, sc);
      }
      catch (Exception ex) {
        throw new Exception("Fail to add search criteria to control.", ex);
      }
    }

    /// <summary>
    /// Replaces the criterion on the first shown editor whose name matches; when no editor shows
    /// that name, nothing changes.
    /// </summary>
    public void ChangeSearchCriteriaValue(SearchCriteria sc) {
      FilterCriteriaControl fcc = this._criteriaFlowLayoutControl.Controls.OfType<FilterCriteriaControl>().FirstOrDefault(q => q.SearchCriteria.Name == sc.Name);
      if (fcc == null) return;

      fcc.SearchCriteria = sc;
    }

    #endregion Methods

    #region Properties

    /// <summary>
    /// Reads the criteria from the flow layout's children in display order, so only shown criteria
    /// are included.
    /// </summary>
    public SearchCriteria[] SearchCriteria {
      get {
        ArrayList al = new ArrayList();
        foreach (FilterCriteriaControl fcc in this._criteriaFlowLayoutControl.Controls) {
          al.Add(fcc.SearchCriteria);
        }
        return (SearchCriteria[])al.ToArray(typeof(SearchCriteria));
      }
    }

    public bool Collapse {
      set {
        // Collapsing hides both inner panels but does not resize the control; the previous size is
        // kept so the height can be restored on expand.
        if (value) {
          _expandedSize = this.Size;

          this._criteriaFlowLayoutControl.Visible = false;
          this.gradientPanel1.Visible = false;

          if (this.CollapseEvent != null) this.CollapseEvent(this, true);
        }
        else {
          DisplayInitialCriteriaView();

          this.Size = new Size(this.Width, _expandedSize.Height);

          this._criteriaFlowLayoutControl.Visible = true;
          this.gradientPanel1.Visible = true;
          
          if (this.CollapseEvent != null) this.CollapseEvent(this, false);
        }
      }
    }

    #endregion Properties

    private void OnSearchKeyDown(object sender, KeyEventArgs e) {
      try {
        // Return follows the same path as clicking Search, with the Search label passed as the
        // sender.
        if (e.KeyCode == Keys.Return)
          this.OnSearchClicked(this._searchLabel, EventArgs.Empty);
      }
      catch (Exception) { }
    }
  }
}
