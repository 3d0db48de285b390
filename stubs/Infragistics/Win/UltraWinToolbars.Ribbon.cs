// Stand-in for Infragistics' toolbars manager (Infragistics.Win.UltraWinToolbars), continued: the ribbon (tabs of groups of
// tools, the application menu and quick access toolbar), pop-up menu and state button tools, the tools' appearances, sizes
// on the ribbon and shortcuts, and a control's context menu taken from a pop-up menu tool.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum RibbonToolSize { Default, ImageOnly, Normal, Large, Medium }
    public enum ToolbarStyle { Default, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007, Office2010, Office2013 }
    public enum FileMenuStyle { Default, None, ApplicationMenu, ApplicationMenu2010 }
    public enum DropDownArrowStyle { Default, Standard, SeparateDropDownButton, None }

    /// <summary>A tool's large and small images.</summary>
    public class ToolAppearances
    {
        public Appearance Appearance { get; set; } = new Appearance();
    }

    public partial class SharedProps
    {
        public ToolAppearances AppearancesLarge { get; } = new ToolAppearances();
        public ToolAppearances AppearancesSmall { get; } = new ToolAppearances();
        public Shortcut Shortcut { get; set; }
    }

    public partial class InstanceProps
    {
        public RibbonToolSize PreferredSizeOnRibbon { get; set; }
        public RibbonToolSize MinimumSizeOnRibbon { get; set; }
        public bool IsFirstInGroup { get; set; }
    }

    public partial class ButtonTool
    {
        public string CustomizedCaption { get; set; }
    }

    /// <summary>A tool that drops down a menu of tools.</summary>
    public class PopupMenuTool : ToolBase
    {
        public PopupMenuTool(string key) : base(key) { Tools = new ToolsCollection(); }
        public ToolsCollection Tools { get; }
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
    }

    /// <summary>A button that stays pressed (Checked) until clicked again.</summary>
    public class StateButtonTool : ToolBase
    {
        public StateButtonTool(string key) : base(key) { }
        /// <summary>A state button in that option set (buttons of one set are checked one at a time).</summary>
        public StateButtonTool(string key, string optionSetKey) : base(key) { OptionSetKey = optionSetKey; }
        public string OptionSetKey { get; set; }
        public bool Checked { get; set; }
    }

    public partial class ToolsCollection
    {
        /// <summary>The place of the tool of that key (-1 when none).</summary>
        public int IndexOf(string key) => FindIndex(t => t.Key == key);

        /// <summary>Adds an instance of the tool of that key (a button with the key while the manager has no such tool).</summary>
        public ToolBase AddTool(string key)
        {
            ToolBase root = Manager == null ? null : Manager.Tools[key];
            ToolBase tool = new ButtonTool(key);
            Add(tool);
            if (root != null)
                tool.RootTool = root;
            return tool;
        }
    }

    public partial class UltraToolbar
    {
        public bool Visible { get; set; } = true;
    }

    /// <summary>A group of tools on a ribbon tab.</summary>
    public class RibbonGroup : Infragistics.Shared.KeyedSubObjectBase
    {
        public RibbonGroup(string key) { Key = key; Caption = key; Tools = new ToolsCollection(); }
        public string Caption { get; set; }
        public ToolsCollection Tools { get; }
    }

    public class RibbonGroupsCollection : List<RibbonGroup>
    {
        public RibbonGroup this[string key] { get { return this.FirstOrDefault(g => g.Key == key); } }
    }

    /// <summary>A tab of the ribbon, holding groups of tools.</summary>
    public class RibbonTab : Infragistics.Shared.KeyedSubObjectBase
    {
        public RibbonTab(string key) { Key = key; Caption = key; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public RibbonGroupsCollection Groups { get; } = new RibbonGroupsCollection();
    }

    public class RibbonTabsCollection : List<RibbonTab>
    {
        public RibbonTab this[string key] { get { return this.FirstOrDefault(t => t.Key == key); } }
    }

    /// <summary>The tools area of the application menu.</summary>
    public class ApplicationMenuArea
    {
        public ToolsCollection NonInheritedTools { get; } = new ToolsCollection();
    }

    public class ApplicationMenu
    {
        public ApplicationMenuArea ToolAreaLeft { get; } = new ApplicationMenuArea();
    }

    public class QuickAccessToolbar
    {
        public bool Visible { get; set; } = true;
    }

    /// <summary>The ribbon of a toolbars manager: its tabs (NonInheritedRibbonTabs is the same list), menu and quick access toolbar.</summary>
    public class Ribbon
    {
        public Ribbon() { NonInheritedRibbonTabs = Tabs; }
        public bool Visible { get; set; }
        public RibbonTabsCollection Tabs { get; } = new RibbonTabsCollection();
        public RibbonTabsCollection NonInheritedRibbonTabs { get; }
        public ApplicationMenu ApplicationMenu { get; } = new ApplicationMenu();
        public QuickAccessToolbar QuickAccessToolbar { get; } = new QuickAccessToolbar();
        public FileMenuStyle FileMenuStyle { get; set; }
        public string ReservedKeyTipToolTipTitle { get; set; }
        public string ReservedKeyTipToolTipText { get; set; }
        public RibbonTab SelectedTab { get; set; }
    }

    public partial class UltraToolbarsManager
    {
        private readonly Dictionary<Control, string> m_contextMenus = new Dictionary<Control, string>();

        public Ribbon Ribbon { get; } = new Ribbon();
        public ToolbarStyle Style { get; set; }
        public bool AutoGenerateKeyTips { get; set; }
        public bool Office2007UICompatibility { get; set; }

        public event RibbonTabEventHandler AfterRibbonTabSelected;
        public event BeforeToolbarListDropdownEventHandler BeforeToolbarListDropdown;

        /// <summary>The control's context menu is the pop-up menu tool of that key.</summary>
        public void SetContextMenuUltra(Control control, string popupMenuKey)
        {
            m_contextMenus[control] = popupMenuKey;
        }
    }
}
