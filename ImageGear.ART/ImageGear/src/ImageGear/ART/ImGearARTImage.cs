/*
 * Wraps an image annotation whose state lives in one ImGearARTImageXML record, shared by every
 * property, persistence and render path. A mark is built from XML (embedded bytes or a file name),
 * from a MarkRecord of typed entries, or from bounds plus an optional file or page. Orientation,
 * fit, alignment and aspect ratio are always stored in the record and forwarded to a lazily
 * created page display once a page exists. For a vector page, the record's UserData holds a
 * semicolon list of views, each a comma list of name, 16 matrix floats and four background bytes.
 * StoreMarkState writes the page into the record's bytes when no file name is set, and the XML
 * constructor reads them back.
 */
using System;
using ImageGear.Core;
using ImageGear.ART;
using System.ComponentModel;
using ImageGear.Display;
using ImageGear.ART.XML;
using App.Annotations;
using System.IO;
using ImageGear.Formats;
using ImageGear.Vector;

namespace ImageGear.ART
{
    /**
     * ART IMAGE is an Annotation and Redline (ART) object that references and embeds an 
     * external image to an annotation object.
     */
    public class ImGearARTImage : ImGearARTMark
    {
        /**
         * Image display
         */
        private IImGearPageDisplay pageDisplay;

        /**
         * Data
         */
        private ImGearARTImageXML markData = XmlConverter.CreateImageXml();

        /// <summary>
        /// Builds the mark from deserialized XML; the passed record becomes the mark's own record,
        /// so later edits change the caller's object too.
        /// </summary>
        internal ImGearARTImage(ImGearARTImageXML XMLData)
            : base(ImGearARTMarkType.IMAGE)
        {
            this.markData = XMLData;
            // Embedded bytes count as image data only when the array is non-empty; an empty array,
            // such as one written by SaveImageData for an unsaved vector page, falls through to
            // the file-name branch.
            bool isVectorObjData = false;

            DataStream buffer = null;
            if (markData.Data != null)
            {
                buffer = DataStream.FromBytes(markData.Data);
                if (buffer.Length > 0)
                {
                    isVectorObjData = true;
                }
            }
            if (isVectorObjData)
            {
                // With the generic vector filter registered, the stored aspect ratio is handed to
                // the filter as a condition before the call, and the UserData views are rebuilt on
                // the resulting vector page.
                if (ImGearFileFormats.Filters.Contains(ImGearFormats.GENERIC_VECTOR))
                {
                    FormatFilter genericVectorLoad = (FormatFilter)ImGearFileFormats.Filters.Get(ImGearFormats.GENERIC_VECTOR);
                    // The condition is looked up by the same string entry that AspectRatio raises
                    // in its change event.
                    ImGearControlParameter param = genericVectorLoad.Conditions.GetByName(StringTable.ReadString(1650));
                    float aspectRation = (float)XMLData.AspectRatio;
                    param.Value = aspectRation;
                    // Page is set before the display settings below are touched, so the Page
                    // setter's ApplyDisplaySettings copies the XML values already held in markData
                    // into the new display.
                    Page = ImGearFileFormats.D(buffer, 0);
                    if (Page is ImageGear.Core.ImGearVectorPage)
                    {
                        ImageGear.Vector.ImGearVectPage vectPage = Page as ImageGear.Vector.ImGearVectPage;
                        ImageGear.Vector.ImGearVectorData vectData = vectPage.VectorData;
                        vectData.GraphicsType = ImageGear.Vector.ImGearVectGraphics.Vector2D;
                        if (markData.Mark.UserData != null)
                        {
                            // Each non-empty segment of the semicolon list is one view; empty
                            // segments, such as after a trailing ';', are skipped, and the
                            // segment's position is passed as the view index.
                            string[] sViews = markData.Mark.UserData.Split(';');
                            for (int i = 0; i < sViews.Length; i++)
                            {
                                if (sViews[i] != "")
                                {
                                    RestoreMatrix(vectData, sViews[i], aspectRation, i);
                                }
                            }
                        }
                        // Clearing UserData here means RestoreMarkState later finds it empty and
                        // does not pass these view strings to DeserializeUserData.
                        markData.Mark.UserData = "";
                    }
                    // XMLData and markData are the same object, so the mark's aspect ratio becomes
                    // 1. The filter condition, fetched from the static filter table, is set back
                    // to 1 as well rather than left at the mark's ratio.
                    XMLData.AspectRatio = 1;
                    param.Value = (float)XMLData.AspectRatio;
                }
                else
                {
                    Page = ImGearFileFormats.D(buffer, 0);
                }
            }
            else if (markData.FileName != null)
            {
                this.FileName = markData.FileName;
            }
            this.Orientation = (ImGearOrientationModes)markData.Orientation;
            this.FitMode = (ImGearFitModes)markData.FitMode;
            this.AlignmentH = (ImGearAlignmentHModes)markData.AlignmentH;
            this.AlignmentV = (ImGearAlignmentVModes)markData.AlignmentV;
            this.AspectRatio = markData.AspectRatio;
            if (Page != null)
            {
                // Transparency is applied only when a page was produced and the record carries a
                // color.
                if (markData.TransparentColor != null)
                {
                    Page.Transparency = new ImGearTransparency(markData.TransparentColor.Red, markData.TransparentColor.Green, markData.TransparentColor.Blue);
                }
            }
            if (buffer != null)
            {
                // The stream is disposed only after the page call has returned, in both the vector
                // and non-vector branches.
                buffer.Dispose();
            }

        }

        /// <summary>
        /// Builds the mark from a MarkRecord whose entries may come in any order; values are
        /// gathered into locals and applied through the property setters at the end.
        /// </summary>
        internal ImGearARTImage(MarkRecord XMLData) : base(ImGearARTMarkType.IMAGE)
        {
            markData.Bounds = XmlConverter.ToXmlRectangle(XMLData.Bounds);
            ImageGear.Core.ImGearOrientationModes orientationMode = ImageGear.Core.ImGearOrientationModes.TOP_LEFT;
            double aspectRatio = 1;
            ImageGear.Display.ImGearFitModes fitMode = ImageGear.Display.ImGearFitModes.NONE;
            ImageGear.Display.ImGearAlignmentHModes alignH = ImageGear.Display.ImGearAlignmentHModes.NONE;
            ImageGear.Display.ImGearAlignmentVModes alignV = ImageGear.Display.ImGearAlignmentVModes.NONE;
            // Entries of any other type are ignored; a later entry of the same type overwrites an
            // earlier one.
            foreach (ShapeEntry item in XMLData.Entries)
            {
                if (item.Value is OrientationRecord)
                {
                    // Codes 1 to 8 map to the eight orientations, mirroring the table in
                    // WriteState; any other code keeps TOP_LEFT.
                    switch (((OrientationRecord)item.Value).Orientation)
                    {
                        case 1:
                            orientationMode = ImGearOrientationModes.TOP_LEFT;
                            break;
                        case 2:
                            orientationMode = ImGearOrientationModes.RIGHT_TOP;
                            break;
                        case 3:
                            orientationMode = ImGearOrientationModes.BOTTOM_RIGHT;
                            break;
                        case 4:
                            orientationMode = ImGearOrientationModes.LEFT_BOTTOM;
                            break;
                        case 5:
                            orientationMode = ImGearOrientationModes.TOP_RIGHT;
                            break;
                        case 6:
                            orientationMode = ImGearOrientationModes.RIGHT_BOTTOM;
                            break;
                        case 7:
                            orientationMode = ImGearOrientationModes.BOTTOM_LEFT;
                            break;
                        case 8:
                            orientationMode = ImGearOrientationModes.LEFT_TOP;
                            break;
                        default:
                            break;
                    }
                    // The ratio is stored as an integer scaled by 100000, e.g. 150000 gives 1.5;
                    // zero or a negative value keeps the default of 1.
                    if (((OrientationRecord)item.Value).Values[2] > 0)
                    {
                        aspectRatio = ((OrientationRecord)item.Value).Values[2] / (double)100000;
                    }
                    fitMode = (ImGearFitModes)(((OrientationRecord)item.Value).Values[0]);
                    // Both alignments share one value: the low nibble is vertical and the high
                    // nibble horizontal, e.g. 0x21 gives vertical 0x01 and horizontal 0x20.
                    alignV = (ImGearAlignmentVModes)((((OrientationRecord)item.Value).Values[1] & 0x0f));
                    alignH = (ImGearAlignmentHModes)((((OrientationRecord)item.Value).Values[1] & 0xf0));
                }
                else if (item.Value is PageRecord)
                {
                    PageRecord objData2 = (PageRecord)item.Value;
                    // Setting Page here creates the display with whatever settings markData holds
                    // at this point; the setter calls at the end then forward the parsed values to
                    // it.
                    Page = objData2.Page;
                }
                else if (item.Value is AudioFileData)
                {
                    AudioFileData fname = (AudioFileData)item.Value;
                    markData.FileName = fname.FileName;
                }
            }

            // create data buffer
            if (markData.Data != null)
            {
                // markData here comes from the field initializer, so bytes exist only if that
                // default record carries any; the finally block disposes the stream even if the
                // page call throws.
                DataStream buffer = DataStream.FromBytes(markData.Data);
                try
                {
                    Page = ImGearFileFormats.D(buffer, 0);
                }
                finally
                {
                    if (buffer != null)
                        buffer.Dispose();
                }

            }
            else if (markData.FileName != null)
            {
                this.FileName = markData.FileName;
            }
            // Each setter compares against markData, stores the value, raises its event and
            // forwards it to the page display when one exists.
            this.Orientation = orientationMode;
            this.FitMode = fitMode;
            this.AlignmentH = alignH;
            this.AlignmentV = alignV;
            this.AspectRatio = aspectRatio;
        }

        /**
         * Creates a new instance of ImGearARTImage for the specified bounds. 
         * @param rect the rectangle
         * @since ImageGear Pro 12.1
         */
        public ImGearARTImage(ImageGear.Core.IImGearRectangle rect) : base(ImGearARTMarkType.IMAGE)
        {
            // Only the bounds are set; the image stays empty until Page or FileName is assigned.
            markData.Bounds = XmlConverter.ToXmlRectangle(rect);
        }
        /**
         * Creates a new instance of ImGearARTImage for the specified bounds and
         * specified file name.
         * @param rect the rectangle
         * @param fileName A path to the file
         * @since ImageGear Pro 12.1
         */
        public ImGearARTImage(ImageGear.Core.IImGearRectangle rect, string fileName) : base(ImGearARTMarkType.IMAGE)
        {
            markData.Bounds = XmlConverter.ToXmlRectangle(rect);
            // The FileName setter clears any embedded bytes and tries to open the file at once.
            FileName = fileName;
        }
        /**
         * Creates a new instance of ImGearARTImage for the specified bounds and
         * specified image page.
         * @param rect the rectangle
         * @param page The page to contain data for the object
         * @since ImageGear Pro 12.1
         */
        public ImGearARTImage(ImageGear.Core.IImGearRectangle rect, ImageGear.Core.ImGearPage page) : base(ImGearARTMarkType.IMAGE)
        {
            markData.Bounds = XmlConverter.ToXmlRectangle(rect);
            // A null page is ignored by the Page setter, leaving the mark without a display.
            Page = page;
        }

        /**
         * Gets the mark selection type
         * @see ImageGear.ART.ImGearARTMark#SelectionType
         * @return selection type
         * @since ImageGear Pro 12.1
         */
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                // proof is called with the right the operation needs before any state is read or
                // written; this pattern holds for every public member below.
                proof(ImGearARTAccessRights.View);
                // Image marks are always selected as a plain rectangle.
                return ImGearARTSelectionType.Rectangle;
            }
        }
        /**
         * Reference to the X position of the mark point
         */
        public int X
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return markData.Bounds.X;
            }
            set
            {
                // Changing the position needs the Move right, while Width and Height below need
                // Resize.
                proof(ImGearARTAccessRights.Move);
                // The change event is raised only when the value actually differs.
                if (markData.Bounds.X != value)
                {
                    markData.Bounds.X = value;
                    OnPropertyChanged(StringTable.ReadString(114));
                }
            }
        }
        /**
         * Reference to the Y position of the mark point
         */
        public int Y
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return markData.Bounds.Y;
            }
            set
            {
                proof(ImGearARTAccessRights.Move);
                if (markData.Bounds.Y != value)
                {
                    markData.Bounds.Y = value;
                    OnPropertyChanged(StringTable.ReadString(117));
                }
            }
        }

        /**
         * Reference to the width
         * 
         * @since ImageGear Pro 12.1
         */
        public int Width
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return markData.Bounds.Width;
            }
            set
            {
                proof(ImGearARTAccessRights.Resize);
                if (markData.Bounds.Width != value)
                {
                    markData.Bounds.Width = value;
                    OnPropertyChanged(StringTable.ReadString(120));
                }
            }
        }

        /**
         * Reference to the height
         * 
         * @since ImageGear Pro 12.1
         */
        public int Height
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return markData.Bounds.Height;
            }
            set
            {
                proof(ImGearARTAccessRights.Resize);
                if (markData.Bounds.Height != value)
                {
                    markData.Bounds.Height = value;
                    OnPropertyChanged(StringTable.ReadString(131));
                }
            }
        }
        /**
         * Checks if the mark is visible
         * @see ImageGear.ART.ImGearARTMark#Visible
         * @return true if it is visible
         * 
         * @since ImageGear Pro 12.1
         */
        public override bool Visible
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return markData.Mark.Visible;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                if (markData.Mark.Visible != value)
                {
                    markData.Mark.Visible = value;
                    OnPropertyChanged(StringTable.ReadString(144));
                }
            }
        }
        /**
         * Returns the mark type
         * @see ImageGear.ART.ImGearARTMark#Type
         * @return mark type
         * @since ImageGear Pro 12.1
         */
        public override ImGearARTMarkType Type
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return (ImGearARTMarkType)markData.Mark.Type;
            }
        }

        /**
         * Gets the rectangle boundaries
         * @see ImageGear.ART.ImGearARTMark#Bounds
         * @return bounds as ImGearRectangle
         * @since ImageGear Pro 12.1
         */
        public override ImageGear.Core.ImGearRectangle Bounds
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                // Returns a fresh rectangle assembled from the four properties, so edits to it do
                // not move the mark.
                return new ImageGear.Core.ImGearRectangle(X, Y, Width, Height);
            }
        }

        /**
         * Reference to the image page.
         * @return an image page
         * @since ImageGear Pro 12.1
         */
        public ImGearPage Page
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                // A mark that never received a non-null page has no display, so Page reads as
                // null.
                if (pageDisplay == null)
                {
                    return null;
                }
                return pageDisplay.Page;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                // A null assignment is ignored; once set, a page can be replaced but never cleared
                // through this setter.
                if (value == null)
                {
                    return;
                }
                if (pageDisplay == null)
                {
                    // The first page creates the display, then ApplyDisplaySettings pushes the
                    // values already stored in markData, which the individual setters could not
                    // forward while there was no display.
                    pageDisplay = new ImageGear.Display.ImGearPageDisplay(value, ImGearPageDisplay.HB());
                    ApplyDisplaySettings();
                    OnPropertyChanged(StringTable.ReadString(1561));
                    return;
                }
                // Assigning the same page object again does nothing.
                if (pageDisplay.Page != value)
                {
                    pageDisplay.Page = value;
                    ApplyDisplaySettings();
                    OnPropertyChanged(StringTable.ReadString(1561));
                }
            }
        }

        /**
         * Caching properties.
         */
        private void ApplyDisplaySettings()
        {
            // Copies all five cached layout values from markData into the display; needed whenever
            // a display is created or gets a new page.
            pageDisplay.Orientation.Value = Orientation;
            pageDisplay.Layout.FitMode = FitMode;
            pageDisplay.Layout.Alignment.Horizontal = AlignmentH;
            pageDisplay.Layout.Alignment.Vertical = AlignmentV;
            pageDisplay.Layout.AspectRatio.Value = AspectRatio;
        }

        /**
         * Reference to the fine name.
         * @return a file name
         * @since ImageGear Pro 12.1
         */
        public string FileName
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return markData.FileName;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                // Null clears only the name; embedded bytes and the current page are left as they
                // are.
                if (value == null)
                {
                    if (markData.FileName != null)
                    {
                        markData.FileName = null;
                        OnPropertyChanged(StringTable.ReadString(420));
                    }
                }
                else
                {
                    bool hasChanged = markData.FileName != value;
                    // A non-null name always discards the embedded bytes, so StoreMarkState will
                    // not write this page back into the record.
                    markData.Data = null;
                    markData.FileName = value;
                    // The file is opened only for a non-empty name that is new, or when no page is
                    // loaded yet; an empty string is stored without loading.
                    if (value != string.Empty && (hasChanged || Page == null)) 
                    {
                        try
                        {
                            using (FileStream fs = new FileStream(value, FileMode.Open, FileAccess.Read, FileShare.Read))
                            {
                                // A zero-length file leaves the page unchanged.
                                if (fs.Length > 0)
                                {
                                    Page = ImageGear.Formats.ImGearFileFormats.LoadPage(fs, 0);
                                }
                            }
                        }
                        catch (System.Exception)
                        {
                        }
                    }
                    // The name event is raised only for a real change; a page change raises its
                    // own event from the Page setter.
                    if (hasChanged)
                    {
                        OnPropertyChanged(StringTable.ReadString(420));
                    }
                }
            }
        }

        /**
         * Contains the orientation of the mark.
         * @return orientation.
         * @since ImageGear Pro 12.1
         */
        public ImageGear.Core.ImGearOrientationModes Orientation
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return (ImageGear.Core.ImGearOrientationModes)markData.Orientation;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                // The enum is stored as its int value; the display is updated only when it already
                // exists, otherwise ApplyDisplaySettings picks the value up when a page arrives.
                if (markData.Orientation != (int)value)
                {
                    markData.Orientation = (int)value;
                    OnPropertyChanged(StringTable.ReadString(1570));
                    if (pageDisplay == null)
                    {
                        return;
                    }
                    pageDisplay.Orientation.Value = value;
                }
            }
        }
        /**
         * Contains the fit mode of the image within the mark bounds. 
         * @return fit mode.
         * @since ImageGear Pro 12.1
         */
        public ImGearFitModes FitMode
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return (ImGearFitModes)markData.FitMode;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                // Same store, notify, then forward-if-displayed pattern as Orientation.
                if (markData.FitMode != (int)value)
                {
                    markData.FitMode = (int)value;
                    OnPropertyChanged(StringTable.ReadString(1593));
                    if (pageDisplay == null)
                    {
                        return;
                    }
                    pageDisplay.Layout.FitMode = value;
                }
            }
        }
        /**
         * Contains the horizontal align mode of the image within the mark bounds. 
         * @return alignment mode.
         * @since ImageGear Pro 12.1
         */
        public ImGearAlignmentHModes AlignmentH
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return (ImGearAlignmentHModes)markData.AlignmentH;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                // Same pattern as Orientation; RenderMark later recomputes the display alignment
                // from these stored values for each draw.
                if (markData.AlignmentH != (int)value)
                {
                    markData.AlignmentH = (int)value;
                    OnPropertyChanged(StringTable.ReadString(1608));
                    if (pageDisplay == null)
                    {
                        return;
                    }
                    pageDisplay.Layout.Alignment.Horizontal = value;
                }
            }
        }
        /**
         * Contains the vertical align mode of the image within the mark bounds. 
         * @return alignment mode.
         * @since ImageGear Pro 12.1
         */
        public ImGearAlignmentVModes AlignmentV
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return (ImGearAlignmentVModes)markData.AlignmentV;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                // Same pattern as AlignmentH, for the vertical value.
                if (markData.AlignmentV != (int)value)
                {
                    markData.AlignmentV = (int)value;
                    OnPropertyChanged(StringTable.ReadString(1629));
                    if (pageDisplay == null)
                    {
                        return;
                    }
                    pageDisplay.Layout.Alignment.Vertical = value;
                }
            }
        }
        /**
         * Contains the aspect ratio of the image within the mark bounds. 
         * @return aspect ratio.
         * @since ImageGear Pro 12.1
         */
        public double AspectRatio
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                return markData.AspectRatio;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                // Exact double comparison decides whether the event fires and the display is
                // updated.
                if (markData.AspectRatio != value)
                {
                    markData.AspectRatio = value;
                    OnPropertyChanged(StringTable.ReadString(1650));
                    if (pageDisplay == null)
                    {
                        return;
                    }
                    pageDisplay.Layout.AspectRatio.Value = value;
                }
            }
        }
        /**
         * Contains a border to draw on mark.
         * @return a border 
         * @since ImageGear Pro 12.1
         */
        public ImGearARTBorder Border
        {
            get
            {
                proof(ImGearARTAccessRights.View);
                // A new border object is built on every read and wired to OnDataPropertyChanged,
                // so edits made through it raise the mark's border event.
                ImGearARTBorder data = XmlConverter.CreateBorder(markData.Border);
                if (data != null)
                {
                    data.PropertyChanged += OnDataPropertyChanged;
                }
                return data;
            }
            set
            {
                proof(ImGearARTAccessRights.Edit);
                if (value != null)
                {
                    // Borders are compared by their underlying line object, not by value.
                    if (markData.Border != value.xmlLine)
                    {
                        markData.Border = value.xmlLine;
                        OnPropertyChanged(StringTable.ReadString(1691));
                    }
                }
                else if (markData.Border != null)
                {
                    markData.Border = null;
                    OnPropertyChanged(StringTable.ReadString(1691));
                }
            }
        }
        /// <summary>
        /// Forwards a border edit only while the sender still wraps the mark's current border line;
        /// borders read before a replacement stay subscribed but are ignored.
        /// </summary>
        private void OnDataPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            if (((ImGearARTBorder)sender).xmlLine == markData.Border)
            {
                OnPropertyChanged(StringTable.ReadString(1691));
            }
        }

        /// <summary>
        /// Linear search of the view names; a page with no views returns false.
        /// </summary>
        private bool HasView(ImageGear.Vector.ImGearVectorData vData, string viewName)
        {
            for (int i = 0; i < vData.ViewCount; i++)
            {
                ImageGear.Vector.ImGearVectorView view = vData.GetView(i);
                if (viewName == view.GetName())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Parses one comma entry: field 0 is the view name, fields 1 to 16 the matrix, 17 to 20
        /// the background RGBA bytes. An entry with fewer than 21 fields, or a color outside 0–255,
        /// throws.
        /// </summary>
        private void RestoreMatrix(ImageGear.Vector.ImGearVectorData vData, string view, float aspectRatio, int index)
        {
            string[] parts = view.Split(',');
            // When a view of that name already exists, only the background is restored, on the
            // view at the entry's list position.
            if (HasView(vData, parts[0]))
            {
                ImageGear.Vector.ImGearVectorColor bkGnd = new ImageGear.Vector.ImGearVectorColor();
                bkGnd.m_r = byte.Parse(parts[17]);
                bkGnd.m_g = byte.Parse(parts[18]);
                bkGnd.m_b = byte.Parse(parts[19]);
                bkGnd.m_a = byte.Parse(parts[20]);
                vData.GetView(index).SetBkGnd(bkGnd);
            }
            else
            {
                // Without any view there is nothing to copy settings from, so the entry is
                // dropped.
                if (vData.ViewCount == 0)
                {
                    return;
                }
                // The new view takes content, look point, lighting and all eight light sources
                // from view 0, then gets its own matrix and focus.
                ImageGear.Vector.ImGearVectorView srcView = vData.GetView(0);
                ImageGear.Vector.ImGearVectorView newView = vData.CreateView();
                newView.SetName(parts[0]);
                newView.Content = srcView.Content;
                newView.SetLookPoint(srcView.GetLookPoint());
                newView.LightingEnabled = srcView.LightingEnabled;
                for (int i = 0; i < 8; i++)
                {
                    ImageGear.Vector.ImGearVectorLightSource srcLightSrc = srcView.GetLightSource(i);
                    ImageGear.Vector.ImGearVectorLightSource newLightSrc = newView.GetLightSource(i);
                    newLightSrc.AmbientColor = srcLightSrc.AmbientColor;
                    newLightSrc.CutoffAngle = srcLightSrc.CutoffAngle;
                    newLightSrc.DiffuseColor = srcLightSrc.DiffuseColor;
                    newLightSrc.Direction = srcLightSrc.Direction;
                    newLightSrc.Enabled = srcLightSrc.Enabled;
                    newLightSrc.Exponent = srcLightSrc.Exponent;
                    newLightSrc.Position = srcLightSrc.Position;
                    newLightSrc.SpecularColor = srcLightSrc.SpecularColor;
                    float c1 = 0, c2 = 0, c3 = 0;
                    srcLightSrc.GetAttenuation(ref c1, ref c2, ref c3);
                    newLightSrc.SetAttenuation(c1, c2, c3);
                }
                float[] matrix = new float[16];
                for (int i = 0; i < 16; i++)
                {
                    matrix[i] = float.Parse(parts[i + 1]);
                }
                // Focus starts at 0.8 of the source view's minimum z; e.g. a zmin of -50 gives
                // -40, or -400 after the unit-matrix case below.
                float focus = srcView.GetMinMax().m_zmin * 0.8f;
                if (IsUnitMatrix(matrix))
                {
                    // the aspect ratio was changed - compensate the matrix rotation component
                    focus *= 10;
                    // Only element 14 of the matrix is scaled along with the focus; the other
                    // entries are kept as parsed.
                    matrix[14] *= 10;
                }
                newView.SetMinMax(srcView.GetMinMax());
                newView.Focus = focus;
                newView.SetMatrix(matrix);

                ImageGear.Vector.ImGearVectorColor bkGnd = new ImageGear.Vector.ImGearVectorColor();
                bkGnd.m_r = byte.Parse(parts[17]);
                bkGnd.m_g = byte.Parse(parts[18]);
                bkGnd.m_b = byte.Parse(parts[19]);
                bkGnd.m_a = byte.Parse(parts[20]);
                newView.SetBkGnd(bkGnd);
                // The background is applied to the source view too, so view 0 ends up with the
                // last restored entry's color.
                srcView.SetBkGnd(bkGnd);
            }

        }

        /**
         * Retrieves the background color of the view. 
         * @return A color as Integer in RGBA format
         * @since ImageGear Pro 12.1
         */
        public int GetViewBkColor()
        {
            proof(ImGearARTAccessRights.View);
            int color = 0;
            // Returns 0 unless the page is a vector page; the color is taken from the active view.
            if (Page is ImageGear.Core.ImGearVectorPage)
            {
                ImageGear.Vector.ImGearVectPage vectPage = Page as ImageGear.Vector.ImGearVectPage;
                ImageGear.Vector.ImGearVectorData vectData = vectPage.VectorData;
                ImageGear.Vector.ImGearVectorView view = vectData.GetView(vectData.ActiveViewIndex);
                ImageGear.Vector.ImGearVectorColor bkColor = view.GetBkGnd();
                // Packs red into the top byte and alpha into the bottom, e.g. r=0x10, g=0x20,
                // b=0x30, a=0xFF gives 0x102030FF.
                color = (bkColor.m_r << 24) + (bkColor.m_g << 16) + (bkColor.m_b << 8) + (bkColor.m_a);
            }
            return color;
        }

        /// <summary>
        /// Serializes the mark into typed MarkRecord entries that the MarkRecord constructor reads
        /// back.
        /// </summary>
        internal override void WriteState(MarkRecord objData)
        {
            // create rectangle object
            objData.Bounds = XmlConverter.ToXmlBounds(markData.Bounds);
            // create orientation object
            OrientationRecord orientationObj = new OrientationRecord();
            // Inverse of the constructor's code table; an unlisted orientation leaves the record's
            // default code.
            switch (Orientation)
            {
                case ImGearOrientationModes.TOP_LEFT:
                    orientationObj.Orientation = 1;
                    break;
                case ImGearOrientationModes.RIGHT_TOP:
                    orientationObj.Orientation = 2;
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    orientationObj.Orientation = 3;
                    break;
                case ImGearOrientationModes.LEFT_BOTTOM:
                    orientationObj.Orientation = 4;
                    break;
                case ImGearOrientationModes.TOP_RIGHT:
                    orientationObj.Orientation = 5;
                    break;
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    orientationObj.Orientation = 6;
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    orientationObj.Orientation = 7;
                    break;
                case ImGearOrientationModes.LEFT_TOP:
                    orientationObj.Orientation = 8;
                    break;
                default:
                    break;
            }
            // A ratio of exactly 1 is not written, and the reader treats a missing or zero value
            // as 1; otherwise it is scaled and truncated, e.g. 1.5 becomes 150000.
            if (AspectRatio != 1)
            {
                orientationObj.Values[2] = (int)(AspectRatio * 100000);
            }
            orientationObj.Values[0] = (int)FitMode;
            // Adding the two alignments rebuilds the packed value the constructor splits with the
            // 0x0f and 0xf0 masks.
            orientationObj.Values[1] = (int)AlignmentH + (int)AlignmentV;
            objData.Add(StringTable.ReadString(236), orientationObj);
            // create file name or image object
            if (FileName != null)
            {
                // A non-empty file name is written in place of the image and ends the method;
                // otherwise the page itself is written, even when it is null.
                if (FileName.Length > 0)
                {
                    AudioFileData rard = new AudioFileData();
                    rard.FileName = FileName;
                    objData.Add(StringTable.ReadString(437), rard);
                    return;
                }
            }
            PageRecord Img = new PageRecord();
            Img.Page = Page;
            objData.Add(StringTable.ReadString(2572), Img);
        }

        /// <summary>
        /// Returns the live record, not a copy, so callers change the mark's state directly.
        /// </summary>
        internal ImGearARTImageXML GetXmlData()
        {
            return markData;
        }

        internal override object GetXmlObject()
        {
            return GetXmlData();
        }

        /**
         * Creates image buffer.
         */
        private void SaveImageData()
        {
            // Without a page the stored bytes are left as they are.
            if (Page != null)
            {
                using (DataStream data = DataStream.Create())
                {
                    if (Page is ImGearVectorPage)
                    {
                        // A vector page is written only when the generic vector filter is
                        // registered; otherwise the stream stays empty and an empty byte array is
                        // stored.
                        if (ImGearFileFormats.Filters.Contains(ImGearFormats.GENERIC_VECTOR))
                        {
                            ImGearFileFormats.H(Page, data, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.GENERIC_VECTOR);
                        }
                    }
                    else
                    {
                        ImGearFileFormats.H(Page, data, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.IG_ANNOTATION);
                    }

                    if (Page.Transparency != null)
                    {
                        // The transparency color is kept so the XML constructor can apply it again
                        // after reloading.
                        markData.TransparentColor = XmlConverter.ToXmlColor(Page.Transparency.DisplayColor);
                    }
                    markData.Data = new byte[data.Length];
                    // The stream is rewound after writing so its whole content, from the start, is
                    // copied into the record.
                    data.Position = 0;
                    data.Read(markData.Data, 0, (int)data.Length);
                }
            }
        }

        /**
         * Creates a copy of this ImGearARTImage object. 
         * @return A copy of this object
         * @since ImageGear Pro 12.1
         */
        public override object Clone()
        {
            proof(ImGearARTAccessRights.View);
            // After the base copy, the clone's page receives this page's transparency color when
            // it has none of its own.
            ImGearARTImage data = (ImGearARTImage)base.Clone();
            if (Page != null)
            {
                if (Page.Transparency != null)
                {
                    if (data.Page != null && data.Page.Transparency == null)
                    {
                        data.Page.Transparency = new ImGearTransparency(Page.Transparency.DisplayColor.Red, Page.Transparency.DisplayColor.Green, Page.Transparency.DisplayColor.Blue);
                    }
                }
            }
            return data;
        }

        internal override void RenderMark(RenderContext parameter, System.Drawing.Graphics g)
        {
            // Bounds are converted to device space once and reused for the image, the placeholder
            // and the border.
            System.Drawing.Rectangle bounds = parameter.Converter.ToDeviceRect(Bounds);
            if (Page != null)
            {
                int displayOptions = parameter.DisplayOptions;
                System.Drawing.Rectangle clipArea = bounds;
                // Unless DisplayOptions is -1, the draw is limited to the visible part: with an
                // explicit clip rectangle the mark is skipped entirely when not intersecting,
                // otherwise the graphics clip is intersected with the bounds.
                if (parameter.DisplayOptions != -1)
                {
                    if (parameter.ClipRectangle != null)
                    {
                        System.Drawing.Rectangle clipRect = new System.Drawing.Rectangle(parameter.ClipRectangle.Left, parameter.ClipRectangle.Top, parameter.ClipRectangle.Width, parameter.ClipRectangle.Height);
                        if (!bounds.IntersectsWith(clipRect))
                        {
                            return;
                        }
                    }
                    else if (!g.IsClipEmpty)
                    {
                        if (g.Clip != null)
                        {
                            using (System.Drawing.Region region = g.Clip.Clone())
                            {
                                region.Intersect(clipArea);
                                System.Drawing.RectangleF rf = region.GetBounds(g);
                                clipArea.X = (int)rf.X;
                                clipArea.Y = (int)rf.Y;
                                clipArea.Width = (int)rf.Width;
                                clipArea.Height = (int)rf.Height;
                            }
                        }
                    }
                    // From here the display always draws with -1, inside the computed clip area.
                    displayOptions = -1; // draw whole image in clip area
                }

                pageDisplay.Layout.DeviceRect.Left = bounds.Left;
                pageDisplay.Layout.DeviceRect.Top = bounds.Top;
                pageDisplay.Layout.DeviceRect.Right = bounds.Right;
                pageDisplay.Layout.DeviceRect.Bottom = bounds.Bottom;
                pageDisplay.Layout.ClipRect.Left = clipArea.Left;
                pageDisplay.Layout.ClipRect.Top = clipArea.Top;
                pageDisplay.Layout.ClipRect.Right = clipArea.Right;
                pageDisplay.Layout.ClipRect.Bottom = clipArea.Bottom;
                pageDisplay.Background.Mode = ImageGear.Display.ImGearBackgroundModes.TRANSPARENT;
                // The mark's own orientation is combined with the view's orientation only for this
                // draw and restored afterwards, so the stored display orientation is not changed
                // by rendering.
                ImageGear.Core.ImGearOrientationModes lastOrientation = pageDisplay.Orientation.Value;
                pageDisplay.Orientation.Value = ImGearOrientation.Combine(new ImGearOrientation(parameter.Converter.Orientation),
                    new ImGearOrientation(lastOrientation)).Value;
                AlignmentSettings Layout = new AlignmentSettings();
                // Fit and alignment are recomputed from the stored values for the current view
                // orientation and written to the display on each draw.
                Layout.ApplyOrientation(parameter.Converter.Orientation, (ImGearFitModes)markData.FitMode, (ImGearAlignmentHModes)markData.AlignmentH, (ImGearAlignmentVModes)markData.AlignmentV);
                pageDisplay.Layout.Alignment.Horizontal = Layout.HorizontalAlignment;
                pageDisplay.Layout.Alignment.Vertical = Layout.VerticalAlignment;
                pageDisplay.Layout.FitMode = Layout.FitMode;
                // The draw call is made only when the display's internal object is an
                // ImGearPageDisplay; otherwise no image is drawn, but the orientation is still
                // restored.
                if (pageDisplay.InternalUseOnly() is ImageGear.Display.ImGearPageDisplay)
                {
                    ImageGear.Display.ImGearPageDisplay disp = (ImageGear.Display.ImGearPageDisplay)pageDisplay.InternalUseOnly();
                    disp.YC(parameter.ScrollView, g, parameter.DrawArea, false, displayOptions);
                }
                pageDisplay.Orientation.Value = lastOrientation;
            }
            else
            {
                // Without a page, the bounds get a red diagonal hatch and a text label as a
                // placeholder.
                System.Drawing.Drawing2D.HatchBrush hBrush = new System.Drawing.Drawing2D.HatchBrush(
                    System.Drawing.Drawing2D.HatchStyle.DiagonalCross, System.Drawing.Color.Red, System.Drawing.Color.Transparent);
                g.FillRectangle(hBrush, bounds);

                // Text orientation combines the view's and the mark's orientation so the label
                // turns with the mark.
                ImGearOrientation tmpOrient = ImGearOrientation.L(parameter.Converter.Orientation, this.Orientation);
                System.Drawing.StringFormat strFormat = new System.Drawing.StringFormat();
                strFormat.Alignment = System.Drawing.StringAlignment.Center;
                strFormat.LineAlignment = System.Drawing.StringAlignment.Center;

                float width, height;
                if (ImGearPageDisplay.ZB(tmpOrient.Value)) // orientation 90 or 270 degrees
                {
                    width = bounds.Height;
                    height = bounds.Width;
                }
                else
                {
                    width = bounds.Width;
                    height = bounds.Height;
                }

                // The mapped white is used only to check whether it collides with the black text
                // background; in that case red is used so the later MakeTransparent does not erase
                // the text.
                System.Drawing.Color textColor = parameter.MapColor(255, 255, 255);
                System.Drawing.Color textBkColor = System.Drawing.Color.Black;
                if (textBkColor.ToArgb() == textColor.ToArgb())
                    textBkColor = System.Drawing.Color.Red;

                System.Drawing.SolidBrush bBrush = new System.Drawing.SolidBrush(textBkColor);

                // The label is drawn upright into a bitmap whose sides are swapped for quarter
                // turns, then rotated and flipped to fit the bounds.
                System.Drawing.Bitmap imgText = new System.Drawing.Bitmap((int)width, (int)height, g);
                System.Drawing.Graphics gr = System.Drawing.Graphics.FromImage(imgText);
                gr.FillRectangle(bBrush, 0, 0, width, height);
                System.Drawing.RectangleF rectFL = new System.Drawing.RectangleF(0, 0, width, height);
                gr.DrawString(StringTable.ReadString(2589), new System.Drawing.Font(StringTable.ReadString(1673), 16),
                    new System.Drawing.SolidBrush(System.Drawing.Color.White), rectFL, strFormat);
                System.Drawing.RotateFlipType fType = ImGearPageDisplay.AC(tmpOrient.Value);
                imgText.RotateFlip(fType);
                // The background color becomes transparent so only the white text and the hatch
                // remain visible.
                imgText.MakeTransparent(textBkColor);
                g.DrawImage(imgText, bounds.Left, bounds.Top);
                gr.Dispose();
                imgText.Dispose();
            }

            if (Border != null)
            {
                // A border is drawn only when both the border and its color are set, with its
                // width converted to device units.
                if (Border.Color != null)
                {
                    float penWidth = parameter.Converter.ToDeviceLength(Border.Width);
                    System.Drawing.Color pColor = parameter.MapColor(255, (int)(Border.Color.Red), (int)(Border.Color.Green), (int)(Border.Color.Blue));
                    System.Drawing.Pen pen = new System.Drawing.Pen(pColor, penWidth);
                    ImGearARTBorder.ApplyDashStyle(pen, Border.Style);
                    g.DrawRectangle(pen, bounds);
                }
            }

        }

        internal override void RenderHandles(MarkVisitor layerR, ViewSettings layer, CoordinateMapper bMark)
        {
            if (layerR != null)
            {
                // The display is passed by reference, so the visitor can create or replace it.
                layerR.VisitImage(this, layer, bMark, ref pageDisplay);
            }
        }

        internal override ImGearARTMarkHitTest HitTest(ImGearPoint point, RenderContext parameter, bool fast)
        {
            // The point is tested in page coordinates against the plain bounds; the border and the
            // fast flag are not considered.
            ImGearPoint pt = parameter.Converter.ToPagePoint(point);
            if (Bounds.Contains(pt))
            {
                return ImGearARTMarkHitTest.ONMARK;
            }
            return ImGearARTMarkHitTest.OUTSIDE;
        }
        internal override void SetMarkType(ImGearARTMarkType markType)
        {
            markData.Mark.Type = (int)markType;
        }

        /// <summary>
        /// True when the first 12 entries are each about 0 or about ±1 and exactly three are about
        /// ±1, e.g. identity entries at 0, 5 and 10; entries 12 to 15 are not checked.
        /// </summary>
        private bool IsUnitMatrix(float[] matrix)
        {
            int count = 0;
            for (int i = 0; i < 12; i++)
            {
                float val = System.Math.Abs(matrix[i]);
                if (val < 0.0001f)
                {
                    continue;
                }
                if (System.Math.Abs(1 - val) < 0.0001f) // equals 1
                {
                    count++;
                }
                else
                {
                    return false;
                }
            }
            return count == 3; // rotation/scale component
        }

        /**
         * Transfers drawing on the specified offset. 
         * @see ImageGear.ART.ImGearARTMark#Move(int, int)
         * @since ImageGear Pro 12.1
         */
        public override void Move(int offsetX, int offsetY)
        {
            proof(ImGearARTAccessRights.Move);
            // Each coordinate goes through its setter, so X and Y raise separate change events.
            X = X + offsetX;
            Y = Y + offsetY;
        }
        /**
         * Rotate the mark by center using on the specified ImGearRotationValues number. 
         * @see ImageGear.ART.ImGearARTMark#Rotate(ImageGear.Core.ImGearPoint, ImageGear.Core.ImGearRotationValues)
         * @since ImageGear Pro 12.1
         */
        public override void Rotate(ImageGear.Core.ImGearPoint center, ImageGear.Core.ImGearRotationValues rotationAngle)
        {
            // The rectangle is rotated in page space and written back through the setters, which
            // need Move and Resize rights; the orientation then turns with it.
            ImageGear.Core.ImGearRectangle bounds = XmlConverter.ToXmlBounds(markData.Bounds);
            bounds = Rotate(center, bounds, rotationAngle);
            X = bounds.Left;
            Y = bounds.Top;
            Width = bounds.Width;
            Height = bounds.Height;
            Orientation = TransformOrientation((ImageGear.Core.ImGearOrientationModes)(markData.Orientation), rotationAngle);
        }

        /**
         * Flips the crop area. 
         * @see ImageGear.ART.ImGearARTMark#Flip(ImageGear.Core.ImGearPoint, ImageGear.Core.ImGearFlipModes)
         * @since ImageGear Pro 12.1
         */
        public override void Flip(ImageGear.Core.ImGearPoint center, ImageGear.Core.ImGearFlipModes flipMode)
        {
            // Same as Rotate, using the flip helpers for both bounds and orientation.
            ImageGear.Core.ImGearRectangle bounds = XmlConverter.ToXmlBounds(markData.Bounds);
            bounds = Flip(center, bounds, flipMode);
            X = bounds.Left;
            Y = bounds.Top;
            Width = bounds.Width;
            Height = bounds.Height;
            Orientation = TransformOrientation((ImageGear.Core.ImGearOrientationModes)(markData.Orientation), flipMode);
        }

        /**
         * Gets a bounding rectangle for rendered annotation
         * @see ImageGear.ART.ImGearARTMark#GetRenderBounds(ImageGear.Display.IImGearPageDisplay)
         * @since ImageGear Pro 12.1
         */
        public override ImageGear.Core.ImGearRectangle GetRenderBounds(ImageGear.Display.IImGearPageDisplay pageDisplay)
        {
            MarkGeometry data = new MarkGeometry(pageDisplay);

            int borderWidth;
            // Half the device border width plus one pixel is added on every side, e.g. a scaled
            // width of 5 adds 5/2+1 = 3.
            if (Border == null || Border.Color == null)
            {
                borderWidth = 0;
            }
            else
            {
                borderWidth = data.ScaleToDevice(Border.Width) / 2 + 1;
            }
            data.AddPoint(new ImGearPoint(X - borderWidth, Y - borderWidth));
            data.AddPoint(new ImGearPoint(X + Width + borderWidth, Y + Height + borderWidth));
            // selection if was applied
            data.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);
            return data.GetBounds();
        }

        internal override void StoreMarkState()
        {
            if (markData != null)
            {
                // Only marks without a file name embed the page bytes; a mark with a name, even an
                // empty one, keeps its current bytes.
                if (FileName == null)
                {
                    SaveImageData();
                }

                if (markData.Mark != null)
                {
                    // UserData is rebuilt before WriteMarkData copies the rest of the mark state
                    // into the same record.
                    markData.Mark.UserData = SerializeUserData();
                    WriteMarkData(markData.Mark);
                }
            }
        }
        internal override void RestoreMarkState(LoadContext rectS)
        {
            // The render cache is cleared on every restore, before the record is inspected.
            RenderCache = null;
            if (markData != null)
            {
                if (markData.Mark != null)
                {
                    if (markData.Mark.UserData != null)
                    {
                        // Deserializing and reading the mark data run only when UserData holds
                        // text; the XML constructor's vector path has already emptied it.
                        if (markData.Mark.UserData.Length > 0)
                        {
                            DeserializeUserData(markData.Mark.UserData);
                            ReadMarkData(markData.Mark);
                        }
                    }
                }
            }
        }
    }
}
