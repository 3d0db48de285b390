// Stand-in for the Infragistics WinForms application-wide style and theme notifiers (the style
// manager, the Office 2007 colour table, the XP themes) and the editors' accessible-text manager:
// each static event keeps its subscribers in a private static delegate field, and the manager keeps
// the controls, subclasses and editors it serves in lists, so a host can detach them all.
using System;
using System.Collections.Specialized;

namespace Infragistics.Win.AppStyling
{
    public static class StyleManager
    {
        private static EventHandler styleChangedDelegate;

        public static event EventHandler StyleChanged
        {
            add { styleChangedDelegate += value; }
            remove { styleChangedDelegate -= value; }
        }
    }
}

namespace Infragistics.Win
{
    public static class Office2007ColorTable
    {
        private static EventHandler colorSchemeChanged;

        public static event EventHandler ColorSchemeChanged
        {
            add { colorSchemeChanged += value; }
            remove { colorSchemeChanged -= value; }
        }
    }

    public static class XPThemes
    {
        private static EventHandler themeChangedDelegate;

        public static event EventHandler ThemeChanged
        {
            add { themeChangedDelegate += value; }
            remove { themeChangedDelegate -= value; }
        }
    }

    internal sealed class AccessibleTextManager
    {
        private static AccessibleTextManager Instance { get; } = new AccessibleTextManager();

        private ListDictionary SubclassList { get; } = new ListDictionary();
        private ListDictionary ControlList { get; } = new ListDictionary();
        private ListDictionary EditorList { get; } = new ListDictionary();
    }
}
