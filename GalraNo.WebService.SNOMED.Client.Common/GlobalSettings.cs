using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GalraNo.Controls;

namespace GalraNo.WebService.SNOMED.Client.Common
{
    /// <summary>Settings shared by the SNOMED browser's forms.</summary>
    public static class GlobalSettings
    {
        private static Color s_FormColor = SystemColors.Control;
        private static Color s_FormLightColor = SystemColors.ControlLightLight;
        private static Color s_FormLabelColor = SystemColors.InactiveCaption;
        private static Color s_FormLabelLightColor = SystemColors.InactiveCaptionText;

        public const string DTSBrowserTitle = "SNOMED Browser";

        /// <summary>Concepts kept in the back/forward history.</summary>
        public const int HistoryMax = 10;

        /// <summary>The menu painter of the browser.</summary>
        public static NGMenus MenuCtrl { get; set; }

        public static ImageList MainImageList { get; set; }

        /// <summary>The server's namespaces keyed by namespace id: rows [0] name, [1] id, [2] root concept id.</summary>
        public static SortedList NamespaceIdMapping { get; set; }

        public static Color FormColor
        {
            get { return s_FormColor; }
            set { s_FormColor = value; }
        }

        public static Color FormLightColor
        {
            get { return s_FormLightColor; }
            set { s_FormLightColor = value; }
        }

        public static Color FormLabelColor
        {
            get { return s_FormLabelColor; }
            set { s_FormLabelColor = value; }
        }

        public static Color FormLabelLightColor
        {
            get { return s_FormLabelLightColor; }
            set { s_FormLabelLightColor = value; }
        }

        /// <summary>Where the browser keeps its pane layout (the user's application data).</summary>
        public static string DtsBrowserDockingConfigFile
        {
            get
            {
                string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GalraNo");
                Directory.CreateDirectory(folder);
                return Path.Combine(folder, "DTSBrowserDocking.config");
            }
        }
    }
}
