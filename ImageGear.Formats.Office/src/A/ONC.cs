/*
 * Loads a WordprocessingML package from a stream and turns its body into a list of XML page
 * documents (JWD). Read copies the input into NOC storage and opens the package on that copy. It
 * then resets the static state kept on ZRC, NNC, UMC, the numberer and the shape-type storage, and
 * reads settings, numbering definitions and styles, in that order. PaginateAll builds the first
 * page at the requested size and walks the body's paragraphs and tables. The layout code those
 * elements are handed to adds further pages through BB/AppendPage. ReadAllStyles also writes
 * default style ids and document defaults into static fields on NNC, ZRC, UMC and EYC, which the
 * layout code shares.
 */
using A;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Office2010.Word;
using DocumentFormat.OpenXml.Packaging;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Xml;
using TTC;
using Wordprocessing = DocumentFormat.OpenXml.Wordprocessing;

namespace A
{
  /// <summary>
  /// Owns the opened package and its backing storage; both are released in Dispose, and the
  /// finalizer path releases only the storage.
  /// </summary>
  internal class ONC : IDisposable, ICloneable
  {
    /// <summary>
    /// Set once Dispose(bool) has run, so a second Dispose or the finalizer does nothing.
    /// </summary>
    private bool m_disposed;

    /// <summary>
    /// Copy of the input stream that WordDocument is opened on. It is replaced on every Read,
    /// copied by Clone and disposed after the package.
    /// </summary>
    private NOC m_storage;

    /// <summary>
    /// Pages of the current pagination. ResetGlobals clears it, PaginateAll adds the first page and
    /// AppendPage adds the rest. Paginate always lays content onto the last entry.
    /// </summary>
    private List<JWD> m_pages;

    /// <summary>
    /// Size resolved when the first page was built; AppendPage reuses it for every later page.
    /// </summary>
    private Size m_pageSize;

    /// <summary>
    /// Style id to NVC, filled by ReadAllStyles and cleared at each Read.
    /// </summary>
    private ResourceDictionary m_styles;

    /// <summary>
    /// Numbering instance id (w:num numId, boxed int) to EXC, filled by ReadListStyles.
    /// </summary>
    private ResourceDictionary m_listStyles;

    /// <summary>
    /// Page size, page margins and color scheme mapping taken from the document's settings part and
    /// section properties.
    /// </summary>
    private NWC m_settings;

    /// <summary>
    /// Caller-supplied settings; its PageSize takes priority in the PageSize property and its
    /// Background colors new pages. CreatePageNode writes the accepted page size back into it.
    /// </summary>
    private OWC m_overrideSettings;

    private WordprocessingDocument m_wordDocument;

    private bool m_editable;

    private RMC m_fileInfo;

    private PresentationRenderingContext m_defaults;

    private FXC m_formatter;

    private EYC m_numberer;

    private CQC m_shapeTypeStorage;

    /// <summary>
    /// Creates empty containers only; nothing is read until Read succeeds. The formatter receives
    /// this instance so it can query the context.
    /// </summary>
    public ONC()
    {
      m_pages = new List<JWD>();
      m_styles = new ResourceDictionary();
      m_listStyles = new ResourceDictionary();
      Defaults = new PresentationRenderingContext();
      m_settings = new NWC();
      m_overrideSettings = new OWC();
      m_formatter = new FXC(this);
      m_numberer = new EYC();
      m_shapeTypeStorage = new CQC();
    }

    /// <summary>
    /// Finalizer path: Dispose(false) only disposes m_storage and leaves managed members untouched.
    /// </summary>
    ~ONC()
    {
      Dispose(false);
    }

    public WordprocessingDocument WordDocument
    {
      get
      {
        return m_wordDocument;
      }

      private set
      {
        m_wordDocument = value;
      }
    }

    public bool IsEditable
    {
      get
      {
        return m_editable;
      }

      private set
      {
        m_editable = value;
      }
    }

    public RMC FileInfo
    {
      get
      {
        return m_fileInfo;
      }

      private set
      {
        m_fileInfo = value;
      }
    }

    public PresentationRenderingContext Defaults
    {
      get
      {
        return m_defaults;
      }

      private set
      {
        m_defaults = value;
      }
    }

    public FXC Formatter
    {
      get
      {
        return m_formatter;
      }

      private set
      {
        m_formatter = value;
      }
    }

    public EYC Numberer
    {
      get
      {
        return m_numberer;
      }

      private set
      {
        m_numberer = value;
      }
    }

    public CQC ShapeTypeStorage
    {
      get
      {
        return m_shapeTypeStorage;
      }

      private set
      {
        m_shapeTypeStorage = value;
      }
    }

    /// <summary>
    /// Priority: override size first, then w:pgSz when both width and height have values, else
    /// Defaults.PageSize. The twip values use unsigned integer division before scaling. Example:
    /// width 12240 gives 12240 / 20u = 612, then 612 * PQC.TWIP; width 12250 also gives 612 because
    /// the remainder is dropped.
    /// </summary>
    public Size PageSize
    {
      get
      {
        if (m_overrideSettings.PageSize != null)
        {
          return new Size(m_overrideSettings.PageSize.First, m_overrideSettings.PageSize.Second);
        }
        Size defaultValue = Defaults.PageSize;
        if (m_settings.PageSize != null &&
          m_settings.PageSize.Width != null && m_settings.PageSize.Width.HasValue &&
          m_settings.PageSize.Height != null && m_settings.PageSize.Height.HasValue)
        {
          defaultValue.Width = m_settings.PageSize.Width.Value / 20u * PQC.TWIP;
          defaultValue.Height = m_settings.PageSize.Height.Value / 20u * PQC.TWIP;
        }
        return defaultValue;
      }
    }

    // The layout classes call the members above and below by their short names (context.Q.Width,
    // context.X(styleId), context.AB(style), context.BB(), ONC.S(page)...); each short name is the
    // member of the same form here.
    public Size Q
    {
      get { return PageSize; }
    }

    public static Brush S(JWD page)
    {
      return GetSolidColorBrush(page);
    }

    public NVC X(string styleId)
    {
      return GetStyle(styleId);
    }

    public EXC Y(int numId, int ilvl)
    {
      return GetList(numId, ilvl);
    }

    public FlowDirection AB(NVC paragraphStyle)
    {
      return GetDefaultAlignment(paragraphStyle);
    }

    public JWD BB()
    {
      return AppendPage();
    }

    /// <summary>
    /// Recognition is delegated entirely to DSC over the given stream.
    /// </summary>
    public static bool IsRecognizedMswDocument(Stream stream)
    {
      return new DSC(stream).Recognize();
    }

    /// <summary>
    /// Reads back the fill color that CreatePageNode writes on the page's first child, under the
    /// same JZC.B(97) attribute name. White is used when that child is not a VCD or the attribute
    /// is missing or empty.
    /// </summary>
    public static Brush GetSolidColorBrush(JWD page)
    {
      VCD rectangle = page.AO.FirstChild as VCD;
      if (rectangle == null)
        return new SolidColorBrush(Color.FromRgb(255, 255, 255));

      XmlAttribute attribute = rectangle.Attributes.GetNamedItem(JZC.B(97)) as XmlAttribute;
      return new SolidColorBrush(attribute != null && !string.IsNullOrEmpty(attribute.Value) ? PQC.G(attribute.Value) : Color.FromRgb(255, 255, 255));
    }

    /// <summary>
    /// Standard dispose pattern; suppressing finalization avoids a second, storage-only cleanup
    /// pass.
    /// </summary>
    public void Dispose()
    {
      Dispose(true);
      GC.SuppressFinalize(this);
    }

    object ICloneable.Clone()
    {
      return Clone();
    }

    /// <summary>
    /// An unloaded source yields an empty instance. Otherwise the storage is cloned and the package
    /// is reopened on the copy with the same editability. Settings, numbering and styles are then
    /// re-read, but InitGlobals is not called and pages are not copied. The source's
    /// m_overrideSettings object is passed to ReadSettings, so the clone holds the same OWC
    /// instance as the source.
    /// </summary>
    [SuppressMessage("Microsoft.Reliability", "CA2000:Dispose objects before losing scope", Justification = "No need to dispose the clone.")]
    public ONC Clone()
    {
      ONC read = new ONC();
      if (WordDocument != null)
      {
        read.m_storage = m_storage.Clone();
        // The assignment inside the call both sets the clone's IsEditable and passes that flag to
        // Open.
        read.WordDocument = WordprocessingDocument.Open(read.m_storage.Stream, read.IsEditable = IsEditable);
        read.FileInfo = FileInfo.C();
        read.ReadSettings(m_overrideSettings);
        read.ReadListStyles();
        read.ReadAllStyles();
      }
      return read;
    }

    /// <summary>
    /// Returns false for null input or when the package cannot be opened (package, file-format or
    /// invalid-operation exceptions); any other exception propagates. After a successful open the
    /// static state is reset and settings, numbering and styles are reloaded.
    /// </summary>
    public bool Read(Stream input, bool isEditable, OWC overrideSettings)
    {
      if (input == null)
        return false;

      try
      {
        // Any previously opened package and storage are released before the new input is taken.
        if (WordDocument != null)
        {
          WordDocument.Dispose();
        }
        if (m_storage != null)
        {
          m_storage.Dispose();
        }
        // The package is opened on the storage's stream, not on the caller's stream, while
        // FileInfo is built from the original input.
        m_storage = new NOC(input, false);
        WordDocument = WordprocessingDocument.Open(m_storage.Stream, IsEditable = isEditable);
        FileInfo = new RMC(input);
      }
      catch (OpenXmlPackageException)
      {
        return false;
      }
      catch (FileFormatException)
      {
        return false;
      }
      catch (InvalidOperationException)
      {
        return false;
      }
      // Static style state must be reset before ReadAllStyles, which writes default style ids and
      // defaults into those statics.
      InitGlobals();
      // Clearing both dictionaries keeps entries from a previously read document from remaining.
      m_styles.Clear();
      m_listStyles.Clear();
      ReadSettings(overrideSettings);
      ReadListStyles();
      ReadAllStyles();
      return true;
    }

    /// <summary>
    /// Returns null when no document is loaded. Pages from any earlier call are cleared first.
    /// Formatter.F runs before the first page is built, because that page's size check calls
    /// Formatter.H. The formatter is disposed once pagination finishes.
    /// </summary>
    public JWD[] PaginateAll(Size givenPageSize)
    {
      if (WordDocument == null)
        return null;

      ResetGlobals();
      Formatter.F();
      // Only the first page validates and records the page size (updatePageSize true); later pages
      // copy m_pageSize.
      m_pages.Add(CreatePageNode(givenPageSize, true));

      JWD[] paginated = Paginate();
      Formatter.Dispose();
      return paginated;
    }

    [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
    public string GetThemeFont(Wordprocessing.ThemeFontValues fontValue)
    {
      DocumentFormat.OpenXml.Packaging.ThemePart themePart = WordDocument.MainDocumentPart.ThemePart;
      if (themePart == null || themePart.Theme == null || themePart.Theme.ThemeElements == null || themePart.Theme.ThemeElements.FontScheme == null)
        return null;

      switch (fontValue)
      {
        case Wordprocessing.ThemeFontValues.MinorAscii:
        case Wordprocessing.ThemeFontValues.MinorHighAnsi:
          if (themePart.Theme.ThemeElements.FontScheme.MinorFont != null && themePart.Theme.ThemeElements.FontScheme.MinorFont.LatinFont != null)
            return themePart.Theme.ThemeElements.FontScheme.MinorFont.LatinFont.Typeface.HasValue ? themePart.Theme.ThemeElements.FontScheme.MinorFont.LatinFont.Typeface : null;
          break;
        case Wordprocessing.ThemeFontValues.MajorAscii:
        case Wordprocessing.ThemeFontValues.MajorHighAnsi:
          if (themePart.Theme.ThemeElements.FontScheme.MajorFont != null && themePart.Theme.ThemeElements.FontScheme.MajorFont.LatinFont != null)
            return themePart.Theme.ThemeElements.FontScheme.MajorFont.LatinFont.Typeface.HasValue ? themePart.Theme.ThemeElements.FontScheme.MajorFont.LatinFont.Typeface : null;
          break;
        case Wordprocessing.ThemeFontValues.MinorBidi:
          if (themePart.Theme.ThemeElements.FontScheme.MinorFont != null && themePart.Theme.ThemeElements.FontScheme.MinorFont.ComplexScriptFont != null)
            return themePart.Theme.ThemeElements.FontScheme.MinorFont.ComplexScriptFont.Typeface.HasValue ? themePart.Theme.ThemeElements.FontScheme.MinorFont.ComplexScriptFont.Typeface : null;
          break;
        case Wordprocessing.ThemeFontValues.MajorBidi:
          if (themePart.Theme.ThemeElements.FontScheme.MajorFont != null && themePart.Theme.ThemeElements.FontScheme.MajorFont.ComplexScriptFont != null)
            return themePart.Theme.ThemeElements.FontScheme.MajorFont.ComplexScriptFont.Typeface.HasValue ? themePart.Theme.ThemeElements.FontScheme.MajorFont.ComplexScriptFont.Typeface : null;
          break;
        case Wordprocessing.ThemeFontValues.MinorEastAsia:
          if (themePart.Theme.ThemeElements.FontScheme.MinorFont != null && themePart.Theme.ThemeElements.FontScheme.MinorFont.EastAsianFont != null)
            return themePart.Theme.ThemeElements.FontScheme.MinorFont.EastAsianFont.Typeface.HasValue ? themePart.Theme.ThemeElements.FontScheme.MinorFont.EastAsianFont.Typeface : null;
          break;
        case Wordprocessing.ThemeFontValues.MajorEastAsia:
          if (themePart.Theme.ThemeElements.FontScheme.MajorFont != null && themePart.Theme.ThemeElements.FontScheme.MajorFont.EastAsianFont != null)
            return themePart.Theme.ThemeElements.FontScheme.MajorFont.EastAsianFont.Typeface.HasValue ? themePart.Theme.ThemeElements.FontScheme.MajorFont.EastAsianFont.Typeface : null;
          break;
      }
      return null;
    }

    /// <summary>
    /// An unknown id gives null; otherwise the caller gets the result of S() on the stored style
    /// rather than the stored instance itself.
    /// </summary>
    public NVC GetStyle(string styleId)
    {
      NVC style = m_styles[styleId] as NVC;
      if (style == null)
        return null;
      return style.S();
    }

    /// <summary>
    /// The key is the numbering instance id used in ReadListStyles. An unknown id gives null;
    /// otherwise the EXC for level ilvl is returned.
    /// </summary>
    public EXC GetList(int numId, int ilvl)
    {
      EXC list = m_listStyles[numId] as EXC;
      if (list == null)
        return null;
      return list.GetLevel(ilvl);
    }

    /// <summary>
    /// Linear search of the pairs from w:clrSchemeMapping, where the first match wins. With no
    /// mapping, or no pair for the value, the input is returned unchanged. Example: with bg1 mapped
    /// to light1 there is a pair (Background1, Light1), so Background1 returns Light1.
    /// </summary>
    public Wordprocessing.ThemeColorValues GetColorMapping(Wordprocessing.ThemeColorValues value)
    {
      if (m_settings.ColorSchemeMapping == null)
        return value;
      for (int i = 0; i < m_settings.ColorSchemeMapping.Count; ++i)
      {
        if (value == m_settings.ColorSchemeMapping[i].First)
          return m_settings.ColorSchemeMapping[i].Second;
      }
      return value;
    }

    /// <summary>
    /// Starts from Defaults.FlowDirection and passes it by ref to the paragraph style under the
    /// NNC.XB key, so the style can replace it.
    /// </summary>
    public FlowDirection GetDefaultAlignment(NVC paragraphStyle)
    {
      FlowDirection direction = Defaults.FlowDirection;
      if (paragraphStyle != null)
      {
        paragraphStyle.Y<FlowDirection>(NNC.XB, ref direction);
      }
      return direction;
    }

    /// <summary>
    /// Uses the size fixed by the first page and skips validation and override updates. The new
    /// page becomes the last entry, so Paginate places the following body elements on it.
    /// </summary>
    public JWD AppendPage()
    {
      JWD page = CreatePageNode(m_pageSize, false);
      m_pages.Add(page);
      return page;
    }

    /// <summary>
    /// A single pass over the styles part. w:docDefaults sets the static paragraph and run defaults
    /// (NNC.TF, ZRC.TF). Every w:style becomes one NVC, built by merging the property groups it
    /// has, and is stored under its id.
    /// </summary>
    private void ReadAllStyles()
    {
      DocumentFormat.OpenXml.Packaging.StyleDefinitionsPart styleDefs = WordDocument.MainDocumentPart.StyleDefinitionsPart;
      if (styleDefs != null && styleDefs.Styles != null)
      {
        foreach (DocumentFormat.OpenXml.OpenXmlElement element in styleDefs.Styles)
        {
          Wordprocessing.DocDefaults docDefaults = element as Wordprocessing.DocDefaults;
          if (docDefaults != null)
          {
            Wordprocessing.ParagraphPropertiesDefault paraDefault = docDefaults.ParagraphPropertiesDefault;
            if (paraDefault != null && paraDefault.ParagraphPropertiesBaseStyle != null)
            {
              NNC.TF = NNC.WE(paraDefault.ParagraphPropertiesBaseStyle, this);
            }
            Wordprocessing.RunPropertiesDefault runDefault = docDefaults.RunPropertiesDefault;
            if (runDefault != null && runDefault.RunPropertiesBaseStyle != null)
            {
              ZRC.TF = ZRC.WE(runDefault.RunPropertiesBaseStyle, this);
            }
          }
          else
          {
            Wordprocessing.Style openxmlstyle = element as Wordprocessing.Style;
            if (openxmlstyle != null)
            {
              // Only styles marked default record their id in a static, one slot per type (table,
              // paragraph, numbering, character); default styles of other types are not recorded.
              if (openxmlstyle.Default != null && openxmlstyle.Default.Value)
              {
                switch (openxmlstyle.Type.Value)
                {
                  case Wordprocessing.StyleValues.Table:
                    UMC.NE = openxmlstyle.StyleId.Value;
                    break;
                  case Wordprocessing.StyleValues.Paragraph:
                    NNC.NE = openxmlstyle.StyleId.Value;
                    break;
                  case Wordprocessing.StyleValues.Numbering:
                    EYC.G = openxmlstyle.StyleId.Value;
                    break;
                  case Wordprocessing.StyleValues.Character:
                    ZRC.NE = openxmlstyle.StyleId.Value;
                    break;
                }
              }

              // The groups are merged in order (table, conditional row, cell, paragraph, run)
              // through NVC.R, which receives the result so far, null for the first group present.
              NVC style = null;
              if (openxmlstyle.StyleTableProperties != null)
              {
                style = UMC.WE(openxmlstyle.StyleTableProperties, this);
              }
              if (openxmlstyle.TableStyleConditionalFormattingTableRowProperties != null)
              {
                style = NVC.R(style, LNC.ReadProperties(openxmlstyle.TableStyleConditionalFormattingTableRowProperties), this);
              }
              if (openxmlstyle.StyleTableCellProperties != null)
              {
                style = NVC.R(style, CYC.ReadProperties(openxmlstyle.StyleTableCellProperties, this), this);
              }
              if (openxmlstyle.StyleParagraphProperties != null)
              {
                style = NVC.R(style, NNC.WE(openxmlstyle.StyleParagraphProperties, this), this);
              }
              if (openxmlstyle.StyleRunProperties != null)
              {
                style = NVC.R(style, ZRC.WE(openxmlstyle.StyleRunProperties, this), this);
              }
              // A style with none of these groups still gets an entry, so GetStyle finds its id.
              if (style == null)
              {
                style = new NVC(openxmlstyle);
              }
              style.Id = openxmlstyle.StyleId.Value;
              style.OpenXmlStyleType = openxmlstyle.Type.Value;
              m_styles.Add(openxmlstyle.StyleId.Value, style);
            }
          }
        }
      }
    }

    /// <summary>
    /// Two passes. First every w:num with an abstractNumId value is paired with that id. Then, for
    /// each pair, the first w:abstractNum with the same id is found and stored under the num's
    /// numId. Example: numId 3 with abstractNumId 0 becomes m_listStyles[3] = EXC(num 3,
    /// abstractNum 0). Several nums may share one abstract definition, and a num with no matching
    /// abstract definition gets no entry.
    /// </summary>
    private void ReadListStyles()
    {
      DocumentFormat.OpenXml.Packaging.NumberingDefinitionsPart numberingDefs = WordDocument.MainDocumentPart.NumberingDefinitionsPart;
      if (numberingDefs != null && numberingDefs.Numbering != null)
      {
        List<MVC.KVC<Wordprocessing.NumberingInstance, int>> defTable = new List<MVC.KVC<Wordprocessing.NumberingInstance, int>>();
        foreach (OpenXmlElement instance in numberingDefs.Numbering.Elements())
        {
          Wordprocessing.NumberingInstance def = instance as Wordprocessing.NumberingInstance;
          if (def != null && def.AbstractNumId != null && def.AbstractNumId.Val != null)
          {
            if (def.AbstractNumId.Val.HasValue)
            {
              defTable.Add(new MVC.KVC<Wordprocessing.NumberingInstance, int>(def, def.AbstractNumId.Val.Value));
            }
          }
        }
        foreach (MVC.KVC<Wordprocessing.NumberingInstance, int> list in defTable)
        {
          foreach (OpenXmlElement element in numberingDefs.Numbering.Elements())
          {
            Wordprocessing.AbstractNum style = element as Wordprocessing.AbstractNum;
            if (style != null && style.AbstractNumberId != null)
            {
              if (style.AbstractNumberId.Value == list.Second)
              {
                m_listStyles.Add(list.First.NumberID.Value, new EXC(list.First, style));
                break;
              }
            }
          }
        }
      }
    }

    /// <summary>
    /// The static default tab step is first reset from Defaults, so a document without
    /// w:defaultTabStop does not inherit the previous document's value. The settings scan stops
    /// after two matched elements (default tab stop, color scheme mapping). The section scan does
    /// the same for page size and page margin.
    /// </summary>
    private void ReadSettings(OWC overrideSettings)
    {
      int length = 0;
      CXC.ms_defaultTabStepLogicalDpi = Defaults.TabStopSize;

      DocumentFormat.OpenXml.Packaging.DocumentSettingsPart settingsPart = WordDocument.MainDocumentPart.DocumentSettingsPart;
      if (settingsPart != null && settingsPart.Settings != null)
      {
        foreach (OpenXmlElement element in settingsPart.Settings.Elements())
        {
          if (length == 2)
            break;

          Wordprocessing.DefaultTabStop defTabSub = element as Wordprocessing.DefaultTabStop;
          if (defTabSub != null)
          {
            if (defTabSub.Val != null && defTabSub.Val.HasValue)
            {
              // Floating division keeps fractions: 720 twips gives 36 * PQC.TWIP.
              CXC.ms_defaultTabStepLogicalDpi = defTabSub.Val.Value / 20D * PQC.TWIP;
            }
            ++length;
            continue;
          }
          Wordprocessing.ColorSchemeMapping colorSchemeMapping = element as Wordprocessing.ColorSchemeMapping;
          if (colorSchemeMapping != null)
          {
            ReadColorSchemeMapping(colorSchemeMapping);
            ++length;
          }
        }
      }

      // A null argument keeps the current override settings instead of clearing them.
      if (overrideSettings != null)
      {
        m_overrideSettings = overrideSettings;
      }

      // The body's final w:sectPr is preferred. Failing that, the first w:sectPr among the body's
      // direct children is used. With none, the method returns and m_settings keeps its page size
      // and margin.
      Wordprocessing.SectionProperties sections = WordDocument.MainDocumentPart.Document.Body.LastChild as Wordprocessing.SectionProperties;
      if (sections == null)
      {
        foreach (OpenXmlElement element in WordDocument.MainDocumentPart.Document.Body.Elements())
        {
          sections = element as Wordprocessing.SectionProperties;
          if (sections != null)
            break;
        }

        if (sections == null)
          return;
      }

      length = 0;
      foreach (OpenXmlElement child in sections.Elements())
      {
        if (length == 2)
          break;

        Wordprocessing.PageSize pageSize = child as Wordprocessing.PageSize;
        if (pageSize != null)
        {
          m_settings.PageSize = pageSize;
          length++;
          continue;
        }
        Wordprocessing.PageMargin pageMargin = child as Wordprocessing.PageMargin;
        if (pageMargin != null)
        {
          m_settings.PageMargin = pageMargin;
          length++;
        }
      }
    }

    /// <summary>
    /// Only direct body children that are paragraphs or tables are laid out; other elements are
    /// skipped. The last page is fetched again for each element because layout may have appended
    /// pages through BB. The style returned by a paragraph is passed to the next paragraph, and a
    /// table resets it to null.
    /// </summary>
    private JWD[] Paginate()
    {
      NNC pageStyle = null;
      foreach (OpenXmlElement element in WordDocument.MainDocumentPart.Document.Body.Elements())
      {
        JWD page = m_pages[m_pages.Count - 1];
        double pageWidth = page.BO.O.H;
        Wordprocessing.Paragraph paragraph = element as Wordprocessing.Paragraph;
        if (paragraph != null)
        {
          pageStyle = NNC.VE(paragraph, pageStyle, page.AO as VCD, pageWidth, null, this);
        }
        else
        {
          Wordprocessing.Table table = element as Wordprocessing.Table;
          if (table != null)
          {
            UMC.VE(table, pageStyle, pageWidth, page.AO as VCD, null, this);
            pageStyle = null;
          }
        }
      }

      return m_pages.ToArray();
    }

    /// <summary>
    /// Margins come from the stored w:pgMar, converted from twips; a non-positive result leaves
    /// that side unset on the PWD. Top and Bottom are signed values, so a negative margin is
    /// skipped by the &gt; 0 check. Example: left 1440 gives 1440 / 20u = 72, then 72 * PQC.TWIP.
    /// </summary>
    private JWD CreatePageNode(Size pageSize, bool updatePageSize)
    {
      PWD pageMargin = null;
      if (m_settings.PageMargin != null)
      {
        pageMargin = new PWD();
        if (m_settings.PageMargin.Left != null && m_settings.PageMargin.Left.HasValue)
        {
          double logicalArea = m_settings.PageMargin.Left.Value / 20u * PQC.TWIP;
          if (logicalArea > 0D)
          {
            pageMargin.Left = logicalArea;
          }
        }

        if (m_settings.PageMargin.Top != null && m_settings.PageMargin.Top.HasValue)
        {
          double logicalArea = m_settings.PageMargin.Top.Value / 20 * PQC.TWIP;
          if (logicalArea > 0D)
          {
            pageMargin.Top = logicalArea;
          }
        }

        if (m_settings.PageMargin.Right != null && m_settings.PageMargin.Right.HasValue)
        {
          double logicalArea = m_settings.PageMargin.Right.Value / 20u * PQC.TWIP;
          if (logicalArea > 0D)
          {
            pageMargin.Right = logicalArea;
          }
        }

        if (m_settings.PageMargin.Bottom != null && m_settings.PageMargin.Bottom.HasValue)
        {
          double logicalArea = m_settings.PageMargin.Bottom.Value / 20 * PQC.TWIP;
          if (logicalArea > 0D)
          {
            pageMargin.Bottom = logicalArea;
          }
        }

        if (m_settings.PageMargin.Gutter != null && m_settings.PageMargin.Gutter.HasValue)
        {
          double logicalArea = m_settings.PageMargin.Gutter.Value / 20u * PQC.TWIP;
          if (logicalArea > 0D)
          {
            pageMargin.Gutter = logicalArea;
          }
        }
      }

      // For the first page, an empty or zero size falls back to the document or default size and
      // clears the override page size, so PageSize follows the document. A given size must be at
      // least the formatter's minimum plus the horizontal or vertical margins, or
      // IGWordPaginationException reports the required minimum. An accepted size is stored as the
      // override.
      if (updatePageSize)
      {
        if (pageSize.IsEmpty || pageSize.Width == 0D || pageSize.Height == 0D)
        {
          pageSize = Defaults.PageSize;
          m_overrideSettings.PageSize = null;
          if (m_settings.PageSize != null && m_settings.PageSize.Width != null && m_settings.PageSize.Width.HasValue && m_settings.PageSize.Height != null && m_settings.PageSize.Height.HasValue)
          {
            pageSize.Width = m_settings.PageSize.Width.Value / 20u * PQC.TWIP;
            pageSize.Height = m_settings.PageSize.Height.Value / 20u * PQC.TWIP;
          }
        }
        else
        {
          OVC minSize = Formatter.H(null, JZC.B(3296), null);
          if (pageMargin != null)
          {
            minSize.Width += pageMargin.Left + pageMargin.Right;
            minSize.Height += pageMargin.Top + pageMargin.Bottom;
          }
          if (pageSize.Width < minSize.Width)
            throw new IGWordPaginationException(string.Format(JZC.B(3299), minSize.Width));
          if (pageSize.Height < minSize.Height)
            throw new IGWordPaginationException(string.Format(JZC.B(3426), minSize.Height));
          m_overrideSettings.PageSize = new MVC.KVC<double, double>(pageSize.Width, pageSize.Height);
        }
        m_pageSize = pageSize;
      }

      // The section receives width and height truncated to whole units, along with the margins
      // computed above.
      XID section = new XID((long)pageSize.Width, (long)pageSize.Height, null);
      section.Logic = pageMargin;
      JWD newPage = new JWD(section);
      // Every page is created flagged as not last.
      newPage.IsNotLastPage = true;

      XmlNode xmlDeclarationNode = newPage.AppendChild(newPage.CreateXmlDeclaration(JZC.B(3556), null, JZC.B(3563)));
      // Root element carrying the page width, the page height and a view box formatted from both
      // sizes with the invariant culture.
      GWD sectionRoot = newPage.CreateElement(string.Empty, JZC.B(3570), JZC.B(1060)) as GWD;

      FLD HorizontalResolution = new FLD(sectionRoot, JZC.B(879), CLD.B, null, JZC.B(3577));
      HorizontalResolution.I = pageSize.Width;
      XmlAttribute sectionWidth = newPage.CreateAttribute(HorizontalResolution.N);
      sectionWidth.Value = HorizontalResolution.K;
      XmlAttribute xmlAttribute1 = sectionRoot.Attributes.Append(sectionWidth);

      FLD VerticalResolution = new FLD(sectionRoot, JZC.B(890), CLD.A, null, JZC.B(3577));
      VerticalResolution.I = pageSize.Height;
      XmlAttribute sectionHeight = newPage.CreateAttribute(VerticalResolution.N);
      sectionHeight.Value = VerticalResolution.K;
      XmlAttribute xmlAttribute2 = sectionRoot.Attributes.Append(sectionHeight);

      XmlAttribute sectionViewbox = newPage.CreateAttribute(JZC.B(3584));
      (sectionViewbox).Value = string.Format(CultureInfo.InvariantCulture, JZC.B(3599), pageSize.Width, pageSize.Height);
      XmlAttribute xmlAttribute3 = sectionRoot.Attributes.Append(sectionViewbox);

      // Background element appended under the root. It copies the root's two size attribute
      // values, takes its fill from the override Background or the system window color, and sets
      // constant position and opacity attributes. GetSolidColorBrush later reads this fill back.
      VCD pageRoot = newPage.CreateElement(string.Empty, JZC.B(2811), JZC.B(1060)) as VCD;
      XmlAttribute rectX = newPage.CreateAttribute(JZC.B(1));
      rectX.Value = JZC.B(3577);
      pageRoot.Attributes.Append(rectX);
      XmlAttribute rectY = newPage.CreateAttribute(JZC.B(4));
      rectY.Value = JZC.B(3577);
      XmlAttribute xmlAttribute4 = pageRoot.Attributes.Append(rectY);
      XmlAttribute rectWidth = newPage.CreateAttribute(JZC.B(879));
      rectWidth.Value = sectionWidth.Value;
      XmlAttribute xmlAttribute5 = pageRoot.Attributes.Append(rectWidth);
      XmlAttribute rectHeight = newPage.CreateAttribute(JZC.B(890));
      rectHeight.Value = sectionHeight.Value;
      pageRoot.Attributes.Append(rectHeight);
      XmlAttribute pageBackColor = newPage.CreateAttribute(JZC.B(97));
      pageBackColor.Value = PQC.H((m_overrideSettings.Background.HasValue ? m_overrideSettings.Background.Value : SystemColors.WindowColor), false);
      XmlAttribute xmlAttribute6 = pageRoot.Attributes.Append(pageBackColor);
      XmlAttribute rectOpacity = newPage.CreateAttribute(JZC.B(37));
      rectOpacity.Value = JZC.B(50);
      XmlAttribute xmlAttribute7 = pageRoot.Attributes.Append(rectOpacity);

      XmlNode xml = sectionRoot.AppendChild(pageRoot);
      XmlNode xmlNode = newPage.AppendChild(sectionRoot);
      return newPage;
    }

    /// <summary>
    /// Uses reflection over the mapping element's declared public instance properties. Each
    /// non-null property of type EnumValue&lt;ColorSchemeIndexValues&gt; becomes a pair: the
    /// property name parsed as a ThemeColorValues, mapped to its value's name parsed the same way,
    /// both case-insensitively. Names that do not parse are skipped. The stored mapping is replaced
    /// only when at least one pair was found.
    /// </summary>
    private void ReadColorSchemeMapping(Wordprocessing.ColorSchemeMapping mapping)
    {
      List<MVC.KVC<Wordprocessing.ThemeColorValues, Wordprocessing.ThemeColorValues>> colorList = new List<MVC.KVC<Wordprocessing.ThemeColorValues, Wordprocessing.ThemeColorValues>>();
      System.Reflection.PropertyInfo[] properties = ((object)mapping).GetType().GetProperties(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.DeclaredOnly);
      foreach (System.Reflection.PropertyInfo info in properties)
      {
        if (info.PropertyType == typeof(DocumentFormat.OpenXml.EnumValue<Wordprocessing.ColorSchemeIndexValues>))
        {
          DocumentFormat.OpenXml.EnumValue<Wordprocessing.ColorSchemeIndexValues> name = info.GetValue(mapping, null) as DocumentFormat.OpenXml.EnumValue<Wordprocessing.ColorSchemeIndexValues>;
          if (name != null)
          {
            try
            {
              Wordprocessing.ThemeColorValues value = (Wordprocessing.ThemeColorValues)Enum.Parse(typeof(Wordprocessing.ThemeColorValues), info.Name, true);
              Wordprocessing.ThemeColorValues newValue = (Wordprocessing.ThemeColorValues)Enum.Parse(typeof(Wordprocessing.ThemeColorValues), ((object)name.Value).ToString(), true);
              colorList.Add(new MVC.KVC<Wordprocessing.ThemeColorValues, Wordprocessing.ThemeColorValues>(value, newValue));
            }
            catch (ArgumentException) { }
            catch (OverflowException) { }
          }
        }
      }

      if (colorList.Count > 0)
      {
        m_settings.ColorSchemeMapping = colorList;
      }
    }

    /// <summary>
    /// Called from Read after a successful open, before any style or numbering data is read.
    /// </summary>
    private void InitGlobals()
    {
      ZRC.TE();
      NNC.TE();
      UMC.TE();
      Numberer.H();
      ShapeTypeStorage.ResetGlobals();
    }

    /// <summary>
    /// Called at the start of each PaginateAll, so numbering and layout state restart and pages
    /// from an earlier run are dropped.
    /// </summary>
    private void ResetGlobals()
    {
      NNC.UE(true);
      UMC.UE();

      m_pages.Clear();
      Numberer.I(true);
    }

    /// <summary>
    /// The package is disposed before the storage whose stream it was opened on. The managed
    /// members are released only when disposing is true, while the storage is released on both
    /// paths.
    /// </summary>
    private void Dispose(bool disposing)
    {
      if (!m_disposed)
      {
        if (disposing)
        {
          if (WordDocument != null)
          {
            WordDocument.Dispose();
            WordDocument = null;
          }
          m_styles = null;
          m_listStyles = null;
          Formatter.Dispose();
          Formatter = null;
          Defaults = null;
          m_settings = null;
        }
        if (m_storage != null)
        {
          m_storage.Dispose();
          m_storage = null;
        }
        m_disposed = true;
      }
    }
  }
}
