/*
 * Opens an Open XML presentation from a stream and turns each requested slide into a SlideClass
 * document for rendering. Load releases any earlier package and wrapped stream, opens the new
 * package over an NOC wrapper, resets the shared OpenXmlDOMClass state, and then reads the slide
 * count, slide size and default text styles and indexes the table styles by id. Clone repeats the
 * last two reads on a copy of the stream. GetSlidesArray and GetSlideAt build each slide in two
 * steps: CreateEmptySlide makes a blank white slide document sized to the page, and
 * SlideBuilderClass then fills its body element, with this object passed along, between
 * Formatter.Prepare and Formatter.Dispose. Page size and margins can be overridden through
 * _userBounds in twentieths of a point. A non-empty size passed to CreateEmptySlide is remembered
 * there, and PageSize reports it afterwards.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Windows;
using System.Xml;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Presentation;
using DocumentFormat.OpenXml.Wordprocessing;
using DrawingLib = DocumentFormat.OpenXml.Drawing;
using PresentationLib = DocumentFormat.OpenXml.Presentation;

namespace ImageGear.Formats.Office
{
    /// <summary>
    /// A class containing a Presentation Document.
    /// </summary>
    internal class PresentationDocClass : IDisposable, ICloneable
    {
        /// <summary>
        /// Maps StyleId to table style entry, matching ids without regard to case. LoadTableStyles
        /// fills it and FindTableStyle reads it. Entries that have no StyleId all share one key, so
        /// the last of them wins.
        /// </summary>
        private readonly Dictionary<string, DrawingLib.TableStyleType> _openXmlTableStyles =
            new Dictionary<string, DrawingLib.TableStyleType>(2, StringComparer.OrdinalIgnoreCase);
        private bool _disposed;
        /// <summary>
        /// The slide size read by LoadPresentation, converted from EMU. It stays Size.Empty until a
        /// presentation is loaded.
        /// </summary>
        private Size _pageSize = Size.Empty;
        /// <summary>
        /// Wraps the caller's stream, and the package is opened over it. It is disposed on reload
        /// and on Dispose, and Clone copies it.
        /// </summary>
        private NOC _stream;
        /// <summary>
        /// Reused as the buffer for the slides that GetSlidesArray returns. Each call clears it.
        /// </summary>
        private List<SlideClass> _style;
        private ResourceDictionary _styleMergeDictionary;
        /// <summary>
        /// Looked up by string id in FindMasterSlideLayout.
        /// </summary>
        private ResourceDictionary _styleResources;
        /// <summary>
        /// Holds caller overrides for page size, margins and theme colour mapping. CreateEmptySlide
        /// sets and clears UserPageSize here.
        /// </summary>
        private PresentationDocumentBoundsClass _userBounds;
        /// <summary>
        /// Set by LoadPresentation from the slide id list. It is the upper bound that
        /// GetSlidesArray uses.
        /// </summary>
        private int _slideCount;
        /// <summary>
        /// Built by LoadPresentation from the presentation's default text style. The title list and
        /// the list for other text differ only in the boolean given to TextListStyle.
        /// </summary>
        private TextListStyle _titleTextStyle;
        private TextListStyle _otherTextStyle;
        private DocumentFormat.OpenXml.Packaging.PresentationDocument _document;
        /// <summary>
        /// Set by Load from makeEditable and copied by Clone. It is the editability flag handed to
        /// PresentationDocument.Open.
        /// </summary>
        private Boolean _isEditable;
        /// <summary>
        /// Built from the caller's stream in Load. Clone copies it through C().
        /// </summary>
        private RMC _fileInfo;
        private DefaultListClass _defaults;
        /// <summary>
        /// Created with this object. GetSlideAt prepares and disposes it around each slide.
        /// </summary>
        private SlideFormatterClass _slideFormatter;

    
        /// <summary>
        /// Initializes a new instance of the PresentationDocument class.
        /// </summary>
        public PresentationDocClass()
        {
            _style = new List<SlideClass>();
            _styleResources = new ResourceDictionary();
            _styleMergeDictionary = new ResourceDictionary();
            _defaults = new DefaultListClass();
            _userBounds = new PresentationDocumentBoundsClass();

            // The formatter keeps this document as its owner. GetSlideAt prepares it per slide, so
            // nothing beyond construction happens here.
            _slideFormatter = new SlideFormatterClass(this);

        }

        /// <summary>
        /// Finalizes an instance of the PresentationDocument class.
        /// </summary>
        ~PresentationDocClass()
        {
            // Do not re-create Dispose clean-up code here.
            // Calling Dispose(false) is optimal in terms of
            // readability and maintainability.
            Dispose(false);
        }

        public PresentationDocument PresentationDocument
        {
            get { return _document; }
            private set { _document = value; }
        }

        public bool IsEditable
        {
            get { return _isEditable; }
            private set { _isEditable = value; }
        }

        public TextListStyle TitleTextStyle
        {
            get { return _titleTextStyle; }
        }

        public TextListStyle OtherTextStyle
        {
            get { return _otherTextStyle; }
        }

        public RMC FileInfo
        {
            get { return _fileInfo; }
            private set { _fileInfo = value; }
        }

        public DefaultListClass Defaults
        {
            get { return _defaults; }
            private set { _defaults = value; }
        }

        public SlideFormatterClass Formatter
        {
            get { return _slideFormatter; }
            private set { _slideFormatter = value; }
        }

        /// <summary>
        /// Gets the size of the page.
        /// </summary>
        /// <value>The size of the page.</value>
        public Size PageSize
        {
            get
            {
                // Resolution order: first an explicit size remembered by CreateEmptySlide, then a
                // complete PageSize override, then Defaults.PageSize.
                if (_userBounds.UserPageSize != null)
                {
                    return new Size(_userBounds.UserPageSize.First, _userBounds.UserPageSize.Second);
                }
                // Default
                Size pageSize = Defaults.PageSize;
                // Overridden
                if (_userBounds.PageSize != null)
                {
                    // Both width and height must be present; otherwise the default is kept as a
                    // whole rather than mixed with one override value.
                    if (_userBounds.PageSize.Width != null && _userBounds.PageSize.Width.HasValue &&
                        _userBounds.PageSize.Height != null && _userBounds.PageSize.Height.HasValue)
                    {
                        // Override values are in twentieths of a point. Dividing by 20 gives
                        // points before scaling by ConversionHelper.UnitsPerPoint, so a width of
                        // 12240 becomes 612 points.
                        pageSize.Width = _userBounds.PageSize.Width.Value / 20d *
                                         ConversionHelper.UnitsPerPoint;
                        pageSize.Height = _userBounds.PageSize.Height.Value / 20d *
                                          ConversionHelper.UnitsPerPoint;
                    }
                }

                return pageSize;
            }
        }

        /// <summary>
        /// The slide size as read from the file, ignoring every override. It is Size.Empty before a
        /// load.
        /// </summary>
        public Size UnscaledPageSize
        {
            get { return _pageSize; }
        }

        public int SlidesCount
        {
            get { return _slideCount; }
        }

        public static bool IsValidContainer(Stream stream)
        {
            OfficeStreamClass officeStream = new OfficeStreamClass(stream);

            return officeStream.GetIsOpenXMLPresentation();
        }

        /// <summary>
        /// Returns -1 for a null stream and 0 when the SDK cannot open the stream as a package.
        /// Otherwise it returns the number of children in the slide id list. The package is opened
        /// read-only and closed before the method returns.
        /// </summary>
        public static int GetSlideCount(Stream stream)
        {
            if (stream == null)
            {
                return -1;
            }
            try
            {
                using (DocumentFormat.OpenXml.Packaging.PresentationDocument document = DocumentFormat.OpenXml.Packaging.PresentationDocument.Open(stream, false))
                {
                    DocumentFormat.OpenXml.Packaging.PresentationPart presentationPart = document.PresentationPart;
                    PresentationLib.SlideIdList slideIdList = presentationPart.Presentation.SlideIdList;
                    // Counts every child of the slide id list, the same way LoadPresentation does.
                    return (slideIdList == null) ? 0 : slideIdList.ChildElements.Count;
                }
            }
            catch (FileFormatException)
            {
                return 0;
            }
            catch (DocumentFormat.OpenXml.Packaging.OpenXmlPackageException)
            {
                // Not a valid office file
                return 0;
            }
        }

        public static System.Windows.Media.Color GetBackgroundColor(SlideClass slide)
        {
            // The background is the first child of the slide's content element. That is the body
            // CreateEmptySlide writes, whose attribute 97 it initialises to white.
            BodyXmlElement bg = slide.ContentElement.FirstChild as BodyXmlElement;
            if (bg == null)
            {
                // If the body or its fill attribute is missing, the result is plain white.
                return System.Windows.Media.Color.FromRgb(255, 255, 255);
            }
            XmlAttribute fillNode = bg.Attributes.GetNamedItem(StringTable.Get(97)) as XmlAttribute;
            if (fillNode == null)
            {
                return System.Windows.Media.Color.FromRgb(255, 255, 255);
            }
            return ConversionHelper.ParseColor(fillNode.Value);
        }

        public FlowDirection GetFlowDirection(SlideBaseClass slide)
        {
            // Starts from the document default and lets the slide overwrite it through its DIR
            // attribute, passed by ref. A null slide gets the default.
            FlowDirection defaultFlow = Defaults.FlowDirection;
            if (slide != null)
            {
                // Slide override
                slide.FlowDirection<FlowDirection>(IGearAttributes.DIR, ref defaultFlow);
            }
            return defaultFlow;
        }

        public SlideBaseClass FindMasterSlideLayout(string id)
        {
            // Returns null when the id is absent or the stored entry is not a SlideBaseClass.
            // Otherwise callers get a clone, never the stored layout itself.
            SlideBaseClass layout = _styleResources[id] as SlideBaseClass;

            if (layout == null)
            {
                return null;
            }
            return layout.Clone();
        }

        public TableStyleCell FindTableStyleCell(int ownerId, int cellId)
        {
            // The owner id selects a TableStyleCell in the merge dictionary, and the cell id is
            // then resolved inside it. The result is null when the owner is absent or of another
            // type.
            TableStyleCell cell = _styleMergeDictionary[ownerId] as TableStyleCell;

            return cell == null ? null : cell.GetCellById(cellId);
        }

        public DrawingLib.TableStyleType FindTableStyle(string id)
        {
            DrawingLib.TableStyleType table;

            // Leaves table null when no entry matches, so a miss returns null.
            _openXmlTableStyles.TryGetValue(id, out table);

            return table;
        }

        public void Dispose()
        {
            // Runs the full release and then suppresses the finalizer, which would otherwise call
            // Dispose(false) again.
            Dispose(true);

            GC.SuppressFinalize(this);
        }


        /// <summary>
        /// Clones this instance of PresentationDocument.
        /// </summary>
        /// <returns>A new instance of PresentationDocument.</returns>
        object ICloneable.Clone()
        {
            // Forwards to the typed Clone so both entry points share one copy path.
            return Clone();
        }


        [SuppressMessage("Microsoft.Reliability",
            "CA2000:Dispose objects before losing scope",
            Justification = "No need to dispose the clone.")]
        public PresentationDocClass Clone()
        {
            // An instance that was never loaded clones to a fresh empty instance. A loaded one
            // gets its own copied stream and package, and the new instance starts with default
            // bounds and defaults, not this instance's.
            PresentationDocClass newInstance = new PresentationDocClass();

            // if already loaded, reopen a copy of the document
            if (PresentationDocument != null)
            {
                newInstance._stream = _stream.Clone();
                // The assignment inside the call both records the editability on the copy and
                // passes it to Open.
                newInstance.PresentationDocument = DocumentFormat.OpenXml.Packaging.PresentationDocument.Open(newInstance._stream.Stream, newInstance.IsEditable = IsEditable);
                
                newInstance.FileInfo = FileInfo.C();

                // The package must be open before these reads, because both read
                // PresentationDocument. The order matches Load, except that the OpenXmlDOMClass
                // reset is not repeated.
                newInstance.LoadPresentation();
                newInstance.LoadTableStyles();
            }

            return newInstance;
        }

        /// <summary>
        /// Returns false for a null stream, or when opening throws FileFormatException,
        /// OpenXmlPackageException or InvalidOperationException. It returns true once the
        /// presentation has been read.
        /// </summary>
        public bool Load(Stream stream, bool makeEditable)
        {
            if (stream == null)
            {
                return false;
            }

            try
            {
                // Dispose First
                if (PresentationDocument != null)
                {
                    // Releases any previously loaded package and stream, so that calling Load
                    // again on one instance does not keep the old ones open.
                    PresentationDocument.Dispose();
                }
                if (_stream != null)
                {
                    _stream.Dispose();
                }
                
                _stream = new NOC(stream, false);
                // The package is opened over the wrapper's Stream, while FileInfo is built from
                // the caller's own stream. The inline assignment stores makeEditable in IsEditable
                // as it is passed.
                PresentationDocument = DocumentFormat.OpenXml.Packaging.PresentationDocument.Open(_stream.Stream, IsEditable = makeEditable);
                FileInfo = new RMC(stream);
            }
            catch (FileFormatException)
            {
                return false;
            }
            catch (DocumentFormat.OpenXml.Packaging.OpenXmlPackageException)
            {
                // Not a valid office file
                return false;
            }
            catch (InvalidOperationException)
            {
                return false;
            }

            // These steps are outside the try: an exception while reading the slide list, size or
            // table styles propagates instead of producing false. The shared reset must come
            // before the new presentation is read.
            LoadDefaultTextStyle();
            LoadPresentation();
            LoadTableStyles();

            return true;
        }

        public SlideClass[] GetSlidesArray(int start, int count)
        {
            // A negative start is clamped to 0, and the loop stops at the slide count. With 10
            // slides, start 8 and count 5 return slides 8 and 9; a count of zero or less returns
            // an empty array.
            _style.Clear();

            if (start < 0)
            {
                start = 0;
            }

            for (int i = start; i < start + count; i++)
            {
                if (i >= _slideCount)
                {
                    break;
                }

                // Each slide is rebuilt from the package on every call; nothing is cached between
                // calls.
                _style.Add(GetSlideAt(i));
            }

            return _style.ToArray();
        }

        public SlideClass GetSlideAt(int slideIndex)
        {
            // The slide is sized from the loaded slide size, so CreateEmptySlide records it as the
            // user page size.
            SlideClass slide = CreateEmptySlide(_pageSize);

            // The same formatter is prepared again for the next slide after being disposed, so its
            // Dispose must leave it reusable.
            Formatter.Prepare();
            CreateSlideDoc(slideIndex, slide);
            Formatter.Dispose();

            return slide;
        }

        [SuppressMessage("Microsoft.Maintainability",
            "CA1502:AvoidExcessiveComplexity",
            Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public string GetThemeFont(ThemeFontValues theme)
        {
            // Returns null for every theme value.
            return null;
        }

        public ThemeColorValues GetColorSchemeMapping(ThemeColorValues color)
        {
            // Convert color if there's an override in place
            if (_userBounds.ColorSchemeMapping == null)
            {
                return color;
            }
            foreach (Util.Pair<ThemeColorValues, ThemeColorValues> map in _userBounds.ColorSchemeMapping)
            {
                // The first pair whose First matches wins. A pair (Text1, Dark1) turns Text1 into
                // Dark1, and later pairs for the same colour are ignored.
                if (color == map.First)
                {
                    return map.Second;
                }
            }
            return color;
        }

        private void LoadTableStyles()
        {
            // OpenXML
            DocumentFormat.OpenXml.Packaging.TableStylesPart tableStylesPart = PresentationDocument.PresentationPart.TableStylesPart;
            // Returns without change when the presentation has no table styles part or no style
            // list.
            if (tableStylesPart == null)
            {
                return;
            }
            DrawingLib.TableStyleList openXmlTables = tableStylesPart.TableStyleList;
            if (openXmlTables == null)
            {
                return;
            }
            foreach (DocumentFormat.OpenXml.OpenXmlElement node in openXmlTables.Elements())
            {
                DrawingLib.TableStyleEntry te = node as DrawingLib.TableStyleEntry;

                // Only TableStyleEntry children are kept. A repeated id, compared ignoring case,
                // replaces the earlier entry.
                if (te != null)
                {
                    string styleId = (string)te.StyleId ?? String.Empty;
                    _openXmlTableStyles[styleId] = te;
                }
            }
        }

        private void LoadPresentation()
        {
            DocumentFormat.OpenXml.Packaging.PresentationPart presentationPart = PresentationDocument.PresentationPart;

            PresentationLib.SlideIdList slideIdList = presentationPart.Presentation.SlideIdList;
            // A presentation without a slide id list counts as zero slides.
            _slideCount = (slideIdList == null) ? 0 : slideIdList.ChildElements.Count;
            
            PresentationLib.SlideSize newSlideSize = presentationPart.Presentation.SlideSize;

            // SlideSize is given in EMU and converted with ConversionHelper.FromEmu. The element
            // is dereferenced without a check, so it must be present.
            double pageWidth = ConversionHelper.FromEmu((int)newSlideSize.Cx); // EMU
            double pageHeight = ConversionHelper.FromEmu((int)newSlideSize.Cy);
            _pageSize = new Size(pageWidth, pageHeight);

            PresentationLib.DefaultTextStyle textStyle = presentationPart.Presentation.DefaultTextStyle;

            _titleTextStyle = new TextListStyle(textStyle, false);
            _otherTextStyle = new TextListStyle(textStyle, true);

            // This is a static setting on TextMetricsClass, so loading any presentation changes it
            // for every user of that class.
            TextMetricsClass.LineSpacingScaling = 8;
        }

        private SlideClass CreateEmptySlide(Size pageSize)
        {
            // An empty or zero-sized request falls back to Defaults.PageSize, or to a complete
            // PageSize override, and clears the remembered user size.
            if (pageSize.IsEmpty || pageSize.Width == 0 || pageSize.Height == 0)
            {
                pageSize = Defaults.PageSize;
                _userBounds.UserPageSize = null;

                // Attempt overridden
                if (_userBounds.PageSize != null)
                {
                    if (_userBounds.PageSize.Width != null && _userBounds.PageSize.Width.HasValue &&
                        _userBounds.PageSize.Height != null && _userBounds.PageSize.Height.HasValue)
                    {
                        pageSize.Width = _userBounds.PageSize.Width.Value / 20d *
                                         ConversionHelper.UnitsPerPoint;
                        pageSize.Height = _userBounds.PageSize.Height.Value / 20d *
                                          ConversionHelper.UnitsPerPoint;
                    }
                }
            }
            else
            {
                // Any other size is remembered, and PageSize then returns it ahead of the defaults
                // and overrides.
                _userBounds.UserPageSize = new Util.Pair<double, double>(pageSize.Width, pageSize.Height);
            }

            PageMarginClass margin = null;

            // A margin object is created only when a PageMargin override exists. Each side is
            // converted from twentieths of a point and set only if positive: Left 1440 gives 72
            // points before scaling, while 0 or a negative value leaves that side unset.
            if (_userBounds.PageMargin != null)
            {
                margin = new PageMarginClass();
                if (_userBounds.PageMargin.Left != null &&
                    _userBounds.PageMargin.Left.HasValue)
                {
                    double margins = _userBounds.PageMargin.Left.Value / 20d *
                        ConversionHelper.UnitsPerPoint;
                    if (margins > 0)
                    {
                        margin.Left = margins;
                    }
                }
                if (_userBounds.PageMargin.Top != null &&
                    _userBounds.PageMargin.Top.HasValue)
                {
                    double margins = _userBounds.PageMargin.Top.Value / 20d *
                        ConversionHelper.UnitsPerPoint;
                    if (margins > 0)
                    {
                        margin.Top = margins;
                    }
                }
                if (_userBounds.PageMargin.Right != null &&
                    _userBounds.PageMargin.Right.HasValue)
                {
                    double margins = _userBounds.PageMargin.Right.Value / 20d *
                        ConversionHelper.UnitsPerPoint;
                    if (margins > 0)
                    {
                        margin.Right = margins;
                    }
                }
                if (_userBounds.PageMargin.Bottom != null &&
                    _userBounds.PageMargin.Bottom.HasValue)
                {
                    double margins = _userBounds.PageMargin.Bottom.Value / 20d *
                        ConversionHelper.UnitsPerPoint;
                    if (margins > 0)
                    {
                        margin.Bottom = margins;
                    }
                }
                if (_userBounds.PageMargin.Gutter != null &&
                    _userBounds.PageMargin.Gutter.HasValue)
                {
                    double margins = _userBounds.PageMargin.Gutter.Value / 20d *
                        ConversionHelper.UnitsPerPoint;
                    if (margins > 0)
                    {
                        margin.Gutter = margins;
                    }
                }
            }

            // The long casts truncate width and height to whole units. The page margin may stay
            // null.
            DocumentClass document = new DocumentClass((long)pageSize.Width,
                                                       (long)pageSize.Height,
                                                       null);

            document.PageMargin = margin;
            SlideClass slide = new SlideClass(document);

            slide.IsScaleXmlDocument = true;

            // Write default slide
            slide.AppendChild(slide.CreateXmlDeclaration(
                StringTable.Get(3556), null, StringTable.Get(3563)));
            // The root element carries the slide width and height as length attributes.
            RootXmlElement root = slide.CreateElement(
                string.Empty, StringTable.Get(3570), StringTable.Get(1060)) as RootXmlElement;

            // Slide Size
            LengthClass width = new LengthClass(StringTable.Get(879), root, LengthDirection.Horizontal, StringTable.Get(3577));
            width.Value = pageSize.Width;
            XmlAttribute slideWidth = slide.CreateAttribute(width.Name);
            slideWidth.Value = width.Text;
            root.Attributes.Append(slideWidth);

            LengthClass height = new LengthClass(StringTable.Get(890), root, LengthDirection.Vertical, StringTable.Get(3577));
            height.Value = pageSize.Height;
            XmlAttribute slideHeight = slide.CreateAttribute(height.Name);
            slideHeight.Value = height.Text;
            root.Attributes.Append(slideHeight);

            // store the physical size
            XmlAttribute sizeAttribute = slide.CreateAttribute(StringTable.Get(3584));
            // A third root attribute holds both raw sizes formatted with the invariant culture, so
            // the text does not change with the thread's culture.
            sizeAttribute.Value = String.Format(CultureInfo.InvariantCulture,
                                                StringTable.Get(3599),
                                                pageSize.Width, pageSize.Height);
            root.Attributes.Append(sizeAttribute);

            // Body
            BodyXmlElement body = slide.CreateElement(
                string.Empty, StringTable.Get(2811), StringTable.Get(1060)) as BodyXmlElement;

            // Attributes 1 and 4 on the body are set to the same value as the length unit used for
            // the root sizes.
            XmlAttribute attribute = slide.CreateAttribute(StringTable.Get(1));
            attribute.Value = StringTable.Get(3577);
            body.Attributes.Append(attribute);

            attribute = slide.CreateAttribute(StringTable.Get(4));
            attribute.Value = StringTable.Get(3577);
            body.Attributes.Append(attribute);

            // Write Already Computed Attributes
            attribute = slide.CreateAttribute(StringTable.Get(879));
            // The body reuses the width and height text already computed for the root.
            attribute.Value = slideWidth.Value;
            body.Attributes.Append(attribute);

            attribute = slide.CreateAttribute(StringTable.Get(890));
            attribute.Value = slideHeight.Value;
            body.Attributes.Append(attribute);

            attribute = slide.CreateAttribute(StringTable.Get(97));
            // GetBackgroundColor reads this fill attribute.
            attribute.Value = ConversionHelper.ToColorString(System.Windows.Media.Colors.White, false);
            body.Attributes.Append(attribute);

            attribute = slide.CreateAttribute(StringTable.Get(37));
            attribute.Value = StringTable.Get(50);
            body.Attributes.Append(attribute);

            // The body is the root's only child here. GetBackgroundColor and CreateSlideDoc look
            // it up as ContentElement.FirstChild.
            root.AppendChild(body);
            slide.AppendChild(root);

            return slide;
        }

        private void LoadDefaultTextStyle()
        {
            // Only resets the shared OpenXmlDOMClass state. Load calls it before reading a new
            // presentation.
            OpenXmlDOMClass.Reset();
        }

        private void Dispose(bool disposing)
        {
            // _disposed makes the release run once per instance.
            if (!_disposed)
            {
                // The package and dictionaries are released only on an explicit Dispose. From the
                // finalizer, only the stream wrapper is disposed.
                if (disposing)
                {
                    if (PresentationDocument != null)
                    {
                        PresentationDocument.Dispose();
                        PresentationDocument = null;
                    }

                    _styleResources = null;
                    _styleMergeDictionary = null;
                    _defaults = null;
                    _userBounds = null;
                }                

                if (_stream != null)
                {
                    _stream.Dispose();
                    _stream = null;
                }

                _disposed = true;
            }
        }

        private void CreateSlideDoc(int slideIndex, SlideClass slide)
        {
            DocumentFormat.OpenXml.Packaging.PresentationPart presentationPart = PresentationDocument.PresentationPart;

            PresentationLib.SlideIdList slideIdList = presentationPart.Presentation.SlideIdList;

            // Get the relationship ID of the requested slide
            if (slideIdList != null)
            {
                // A missing slide list, or a child at the index that is not a SlideId, leaves the
                // slide as the blank white page.
                PresentationLib.SlideId slideId = slideIdList.ChildElements.GetItem(slideIndex) as PresentationLib.SlideId;

                if (slideId != null)
                {
                    // The slide id's relationship id locates the slide part, and SlideBuilderClass
                    // then writes that slide into the body of the blank document.
                    DocumentFormat.OpenXml.Packaging.SlidePart slidePart = (DocumentFormat.OpenXml.Packaging.SlidePart) presentationPart.GetPartById(slideId.RelationshipId);
                    
                    if (slidePart != null)
                    {
                        SlideBuilderClass.Build(slidePart,
                                                (slide.ContentElement.FirstChild as BodyXmlElement),
                                                this);
                    }
                }
            }
        }
    }
}
