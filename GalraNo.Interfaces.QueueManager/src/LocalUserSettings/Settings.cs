using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using System.Xml;
using Infragistics.Win.UltraWinGrid;

namespace GalraNo.Interfaces.QueueManager.LocalUserSettings
{
    /// <summary>
    /// A window's saved placement under its XML tag: maximised or not, its size and location (the defaults until
    /// one is saved). Load takes them from the form, Apply gives them back to it.
    /// </summary>
    public class FormSetting
    {
        private const string C_MAXIMIZED = "maximized", C_WIDTH = "width", C_HEIGHT = "height", C_LEFT = "left", C_TOP = "top";

        /// <summary>A form's own copy, filled from the stored one by the caller ("form" tag, 640 x 480).</summary>
        public FormSetting() : this("form", false, 640, 480) { }

        public FormSetting(string xmlTag, bool maximized, int width, int height)
        {
            XmlTag = xmlTag;
            Maximized = maximized;
            Width = width;
            Height = height;
            Left = -1;
            Top = -1;
        }

        public string XmlTag { get; private set; }
        public bool Maximized { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        /// <summary>-1 while no location is saved (the form keeps its own).</summary>
        public int Left { get; set; }
        public int Top { get; set; }

        /// <summary>Takes the form's placement (its normal bounds when maximised).</summary>
        public void Load(Form form)
        {
            Maximized = form.WindowState == FormWindowState.Maximized;
            Rectangle bounds = form.WindowState == FormWindowState.Normal ? form.Bounds : form.RestoreBounds;
            Width = bounds.Width;
            Height = bounds.Height;
            Left = bounds.Left;
            Top = bounds.Top;
        }

        /// <summary>Gives the saved placement to the form.</summary>
        public void Apply(Form form)
        {
            form.Size = new Size(Width, Height);
            if (Left >= 0 && Top >= 0)
            {
                form.StartPosition = FormStartPosition.Manual;
                form.Location = new Point(Left, Top);
            }
            form.WindowState = Maximized ? FormWindowState.Maximized : FormWindowState.Normal;
        }

        public XmlElement Serialize(XmlDocument xmlDoc)
        {
            XmlElement element = xmlDoc.CreateElement(XmlTag);
            element.SetAttribute(C_MAXIMIZED, Maximized.ToString());
            element.SetAttribute(C_WIDTH, Width.ToString(CultureInfo.InvariantCulture));
            element.SetAttribute(C_HEIGHT, Height.ToString(CultureInfo.InvariantCulture));
            element.SetAttribute(C_LEFT, Left.ToString(CultureInfo.InvariantCulture));
            element.SetAttribute(C_TOP, Top.ToString(CultureInfo.InvariantCulture));
            return element;
        }

        /// <summary>Reads the attributes that are there and are numbers (the others keep their values).</summary>
        public void Deserialize(XmlNode node)
        {
            bool maximized;
            if (bool.TryParse(Attribute(node, C_MAXIMIZED), out maximized))
                Maximized = maximized;
            Width = Number(node, C_WIDTH, Width);
            Height = Number(node, C_HEIGHT, Height);
            Left = Number(node, C_LEFT, Left);
            Top = Number(node, C_TOP, Top);
        }

        internal static string Attribute(XmlNode node, string name)
        {
            XmlAttribute attribute = node.Attributes == null ? null : node.Attributes[name];
            return attribute == null ? null : attribute.Value;
        }

        internal static int Number(XmlNode node, string name, int current)
        {
            int value;
            return int.TryParse(Attribute(node, name), NumberStyles.Integer, CultureInfo.InvariantCulture, out value) ? value : current;
        }
    }

    /// <summary>The main window's splitter: the two panels' heights, and the distance that keeps their proportion.</summary>
    public class SplitterSetting
    {
        public const string XmlTag = "splitter";

        public int Panel1Height { get; set; }
        public int Panel2Height { get; set; }

        /// <summary>
        /// The splitter distance for panels now totalling panel1Height + panel2Height that keeps the saved proportion;
        /// the current first panel's height while none is saved.
        /// </summary>
        public int GetSplitterDistance(int panel1Height, int panel2Height)
        {
            int saved = Panel1Height + Panel2Height;
            if (saved <= 0)
                return panel1Height;
            return (int)Math.Round((double)(panel1Height + panel2Height) * Panel1Height / saved);
        }

        public XmlElement Serialize(XmlDocument xmlDoc)
        {
            XmlElement element = xmlDoc.CreateElement(XmlTag);
            element.SetAttribute("panel1", Panel1Height.ToString(CultureInfo.InvariantCulture));
            element.SetAttribute("panel2", Panel2Height.ToString(CultureInfo.InvariantCulture));
            return element;
        }

        public void Deserialize(XmlNode node)
        {
            Panel1Height = FormSetting.Number(node, "panel1", Panel1Height);
            Panel2Height = FormSetting.Number(node, "panel2", Panel2Height);
        }
    }

    /// <summary>The queue grid's columns: each column's width, place and whether it is hidden, by column key.</summary>
    public class GridSetting
    {
        public const string XmlTag = "grid";

        private readonly Dictionary<string, int[]> m_columns = new Dictionary<string, int[]>();

        /// <summary>Takes the first band's columns from the layout.</summary>
        public void Load(UltraGridLayout layout)
        {
            if (layout == null || layout.Bands.Count == 0)
                return;
            m_columns.Clear();
            foreach (UltraGridColumn column in layout.Bands[0].Columns)
                m_columns[column.Key] = new[] { column.Width, column.Header.VisiblePosition, column.Hidden ? 1 : 0 };
        }

        /// <summary>Gives the saved widths, places and hidden flags to the first band's columns that have them.</summary>
        public void Apply(UltraGridLayout layout)
        {
            if (layout == null || layout.Bands.Count == 0)
                return;
            foreach (UltraGridColumn column in layout.Bands[0].Columns)
            {
                int[] saved;
                if (!m_columns.TryGetValue(column.Key, out saved))
                    continue;
                column.Width = saved[0];
                column.Header.VisiblePosition = saved[1];
                column.Hidden = saved[2] != 0;
            }
        }

        public XmlElement Serialize(XmlDocument xmlDoc)
        {
            XmlElement element = xmlDoc.CreateElement(XmlTag);
            foreach (KeyValuePair<string, int[]> column in m_columns)
            {
                XmlElement c = xmlDoc.CreateElement("column");
                c.SetAttribute("key", column.Key);
                c.SetAttribute("width", column.Value[0].ToString(CultureInfo.InvariantCulture));
                c.SetAttribute("position", column.Value[1].ToString(CultureInfo.InvariantCulture));
                c.SetAttribute("hidden", column.Value[2].ToString(CultureInfo.InvariantCulture));
                element.AppendChild(c);
            }
            return element;
        }

        public void Deserialize(XmlNode node)
        {
            m_columns.Clear();
            foreach (XmlNode c in node.SelectNodes("column"))
            {
                string key = FormSetting.Attribute(c, "key");
                if (!string.IsNullOrEmpty(key))
                    m_columns[key] = new[] { FormSetting.Number(c, "width", 100), FormSetting.Number(c, "position", 0), FormSetting.Number(c, "hidden", 0) };
            }
        }
    }

    /// <summary>The main window's settings: its placement, its splitter and the queue grid's columns.</summary>
    public class MainAppSettings
    {
        public const string MainAppSettingsXmlTag = "mainApp";

        public MainAppSettings()
        {
            FormSettings = new FormSetting("mainForm", false, 1024, 768);
            SplitterSetting = new SplitterSetting();
            GridSetting = new GridSetting();
        }

        public FormSetting FormSettings { get; set; }
        public SplitterSetting SplitterSetting { get; set; }
        public GridSetting GridSetting { get; set; }

        /// <summary>Whether the queue lists newest messages first (the default) or oldest first.</summary>
        public bool ViewNewest { get; set; } = true;
        private const string C_VIEWNEWEST = "viewNewest";

        public XmlElement Serialize(XmlDocument xmlDoc)
        {
            XmlElement element = xmlDoc.CreateElement(MainAppSettingsXmlTag);
            element.SetAttribute(C_VIEWNEWEST, ViewNewest ? "true" : "false");
            element.AppendChild(FormSettings.Serialize(xmlDoc));
            element.AppendChild(SplitterSetting.Serialize(xmlDoc));
            element.AppendChild(GridSetting.Serialize(xmlDoc));
            return element;
        }

        public void Deserialize(XmlNode node)
        {
            XmlAttribute viewNewest = node.Attributes?[C_VIEWNEWEST];
            if (viewNewest != null)
                ViewNewest = !string.Equals(viewNewest.Value, "false", System.StringComparison.OrdinalIgnoreCase);
            XmlNode form = node.SelectSingleNode(FormSettings.XmlTag);
            if (form != null)
                FormSettings.Deserialize(form);
            XmlNode splitter = node.SelectSingleNode(SplitterSetting.XmlTag);
            if (splitter != null)
                SplitterSetting.Deserialize(splitter);
            XmlNode grid = node.SelectSingleNode(GridSetting.XmlTag);
            if (grid != null)
                GridSetting.Deserialize(grid);
        }
    }
}
