/*
 * Implements an arrow annotation mark that keeps all of its state in one wrapped line object, with
 * the line's start head acting as the arrowhead. Constructors build that line either from a stored
 * record or from points, color, width, highlight and head settings. A static legacy-appearance
 * flag chooses between opacity-based highlighting and the line's highlighter flag with round caps.
 * Each property calls MC with a rights value, forwards to the line, and raises a change
 * notification only when the value actually differs. Rendering, moving, rotating, flipping, saving
 * and loading are handed straight to the line, and a separate event-data class carries a layer
 * name with a password a handler can supply.
 */
namespace ImageGear.ART {
    /// <summary>
    /// An arrow is a single line whose start end carries the head; the end head keeps whatever the
    /// line sets, or NONE in the constructor that takes full head settings.
    /// </summary>
    public class ImGearARTArrow : ImGearARTMark {
        /// <summary>
        /// Holds every geometric and visual value; the arrow stores nothing of its own, so anything
        /// read or written on the arrow is read or written on this line.
        /// </summary>
        internal ImGearARTLine Line;

        /// <summary>
        /// Rebuilds an arrow from a stored record: the line is built from the record, then the head
        /// type is taken from the first ArrowSegment among the entries of record.CB. For example,
        /// with a non-arrow entry followed by an ArrowSegment whose J is a defined head value, the
        /// first entry is skipped and the second sets the head and headTypeFound.
        /// </summary>
        internal ImGearARTArrow(App.Annotations.MarkRecord record) {
            this.Line = new ImGearARTLine(record);
            // POINTER is the head kept when no usable segment is found and legacy mode is off.
            this.Line.StartHeadType = ImGearARTLineHeadType.POINTER;
            bool headTypeFound = false;
            App.Annotations.ShapeEntry entry;
            App.Annotations.ArrowSegment segment;
            System.Collections.IEnumerator enumerator = record.CB.GetEnumerator();
            try {
                while (enumerator.MoveNext()) {
                    entry = (App.Annotations.ShapeEntry) enumerator.Current;
                    segment = (object) entry.B as App.Annotations.ArrowSegment;
                    if (segment != null) {
                        // A value outside the enum ends the search without touching the head, so
                        // it is never cast into an undefined head type; only the first
                        // ArrowSegment is ever examined, valid or not.
                        if (!System.Enum.IsDefined(typeof(ImGearARTLineHeadType), (object) segment.J)) {
                            break;
                        }
                        this.Line.StartHeadType = (ImGearARTLineHeadType) segment.J;
                        headTypeFound = true;
                        break;
                    }
                }
            } finally {
                // Disposes the non-generic enumerator only when it implements IDisposable, and
                // does so even when the loop leaves through break.
                System.IDisposable disposable = (object) enumerator as System.IDisposable;
                if (disposable != null) {
                    disposable.Dispose();
                }
            }
            // In legacy mode a missing or undefined head type becomes SOLID instead of POINTER,
            // because headTypeFound stays false in both cases, and the caps are rounded.
            if (ImGearARTArrow.IsLegacyAppearanceModeEnabled) {
                if (!headTypeFound) {
                    this.Line.StartHeadType = ImGearARTLineHeadType.SOLID;
                }
                this.Line.CapStyle = ImGearARTCapStyle.Round;
            }
        }

        public ImGearARTArrow(ImageGear.Core.ImGearPoint startPoint, ImageGear.Core.ImGearPoint endPoint, ImageGear.Core.IImGearRGBQuad color) {
            this.Line = new ImGearARTLine(startPoint, endPoint, color);
            this.Line.StartHeadType = ImGearARTLineHeadType.POINTER;
            if (ImGearARTArrow.IsLegacyAppearanceModeEnabled) {
                this.Line.CapStyle = ImGearARTCapStyle.Round;
            }
        }

        public ImGearARTArrow(ImageGear.Core.ImGearPoint startPoint, ImageGear.Core.ImGearPoint endPoint, ImageGear.Core.IImGearRGBQuad color, int width, bool isHighlighted) {
            // Outside legacy mode a highlight is expressed as MarkRecord.HighlightOpacity; in
            // legacy mode opacity stays 255 and the highlight is carried by IsHighlighter, set
            // below.
            int opacity = isHighlighted && !ImGearARTArrow.IsLegacyAppearanceModeEnabled ? global::App.Annotations.MarkRecord.HighlightOpacity : 255;
            this.Line = new ImGearARTLine(startPoint, endPoint, color, ImGearARTPenStyle.SOLID, width, opacity);
            this.Line.StartHeadType = ImGearARTLineHeadType.POINTER;
            if (ImGearARTArrow.IsLegacyAppearanceModeEnabled) {
                this.Line.IsHighlighter = isHighlighted;
                this.Line.CapStyle = ImGearARTCapStyle.Round;
            }
        }

        /// <summary>
        /// The caller's head type, angle and length go to the start head, while the end head gets
        /// NONE with zero angle and length; color is passed again after opacity.
        /// </summary>
        public ImGearARTArrow(ImageGear.Core.ImGearPoint startPoint, ImageGear.Core.ImGearPoint endPoint, ImageGear.Core.IImGearRGBQuad color, int width, bool isHighlighted, ImGearARTLineHeadType headType, int headAngle, int headLength) {
            int opacity = isHighlighted && !ImGearARTArrow.IsLegacyAppearanceModeEnabled ? global::App.Annotations.MarkRecord.HighlightOpacity : 255;
            this.Line = new ImGearARTLine(startPoint, endPoint, color, ImGearARTPenStyle.SOLID, width, opacity, color, headType, headAngle, headLength, ImGearARTLineHeadType.NONE, 0, 0);
            if (ImGearARTArrow.IsLegacyAppearanceModeEnabled) {
                this.Line.IsHighlighter = isHighlighted;
                this.Line.CapStyle = ImGearARTCapStyle.Round;
            }
        }

        /// <summary>
        /// Every getter calls MC with View before reading from the line, and setters call it with
        /// Edit, or with Resize for the endpoints.
        /// </summary>
        public override ImGearARTSelectionType SelectionType {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.SelectionType;
            }
        }

        public override System.Collections.ObjectModel.ReadOnlyCollection<ImageGear.Core.ImGearPoint> SelectionPoints {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.SelectionPoints;
            }
        }

        public override object UserData {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.UserData;
            }
            set {
                this.MC(ImGearARTAccessRights.Edit);
                // Compared by reference, so assigning an equal but distinct object still counts as
                // a change and raises the notification.
                if (this.Line.UserData != value) {
                    this.Line.UserData = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1));
                }
            }
        }

        public override bool Visible {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.Visible;
            }
            set {
                this.MC(ImGearARTAccessRights.Edit);
                if (this.Line.Visible != value) {
                    this.Line.Visible = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(144));
                }
            }
        }

        public override ImGearARTMarkType Type {
            get {
                this.MC(ImGearARTAccessRights.View);
                return ImGearARTMarkType.ARROW;
            }
        }

        public override ImageGear.Core.ImGearRectangle Bounds {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.Bounds;
            }
        }

        /// <summary>
        /// Setting requires Resize rather than Edit; assigning a point with the same X and Y leaves
        /// the line alone and raises nothing.
        /// </summary>
        public ImageGear.Core.ImGearPoint StartPoint {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.StartPoint;
            }
            set {
                this.MC(ImGearARTAccessRights.Resize);
                ImageGear.Core.ImGearPoint current = this.Line.StartPoint;
                if (current.X != value.X || this.Line.StartPoint.Y != value.Y) {
                    this.Line.StartPoint = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1836));
                }
            }
        }

        public ImageGear.Core.ImGearPoint EndPoint {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.EndPoint;
            }
            set {
                this.MC(ImGearARTAccessRights.Resize);
                ImageGear.Core.ImGearPoint current = this.Line.EndPoint;
                if (current.X != value.X || this.Line.EndPoint.Y != value.Y) {
                    this.Line.EndPoint = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1857));
                }
            }
        }

        public ImageGear.Core.IImGearRGBQuad Color {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.Color;
            }
            set {
                this.MC(ImGearARTAccessRights.Edit);
                // Compared by reference; the head fill is set together with the line color so the
                // arrowhead always matches the shaft.
                if ((object) this.Line.Color != (object) value) {
                    this.Line.Color = value;
                    this.Line.HeadFillColor = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1874));
                }
            }
        }

        public int Width {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.Width;
            }
            set {
                this.MC(ImGearARTAccessRights.Edit);
                if (this.Line.Width != value) {
                    this.Line.Width = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(120));
                }
            }
        }

        /// <summary>
        /// Reads whichever field the current mode uses: outside legacy mode any opacity below 255
        /// counts, so a line at 254 reads as highlighted even if the opacity was set elsewhere.
        /// </summary>
        public bool Highlight {
            get {
                this.MC(ImGearARTAccessRights.View);
                if (!ImGearARTArrow.IsLegacyAppearanceModeEnabled) {
                    return this.Line.Opacity < 255;
                }
                return this.Line.IsHighlighter;
            }
            // Writes only the field for the current mode, so changing the legacy flag between a
            // write and a read makes the read look at the other field; both branches raise the
            // same notification.
            set {
                this.MC(ImGearARTAccessRights.Edit);
                if (!ImGearARTArrow.IsLegacyAppearanceModeEnabled) {
                    int opacity = value ? global::App.Annotations.MarkRecord.HighlightOpacity : 255;
                    if (this.Line.Opacity != opacity) {
                        this.Line.Opacity = opacity;
                        this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1808));
                    }
                } else if (this.Line.IsHighlighter != value) {
                    this.Line.IsHighlighter = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1808));
                }
            }
        }

        /// <summary>
        /// Head type, angle and length all map onto the line's start head only.
        /// </summary>
        public ImGearARTLineHeadType HeadType {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.StartHeadType;
            }
            set {
                this.MC(ImGearARTAccessRights.Edit);
                if (this.Line.StartHeadType != value) {
                    this.Line.StartHeadType = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(5964));
                }
            }
        }

        public int HeadAngle {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.StartHeadAngle;
            }
            set {
                this.MC(ImGearARTAccessRights.Edit);
                if (this.Line.StartHeadAngle != value) {
                    this.Line.StartHeadAngle = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(5981));
                }
            }
        }

        public int HeadLength {
            get {
                this.MC(ImGearARTAccessRights.View);
                return this.Line.StartHeadLength;
            }
            set {
                this.MC(ImGearARTAccessRights.Edit);
                if (this.Line.StartHeadLength != value) {
                    this.Line.StartHeadLength = value;
                    this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(6000));
                }
            }
        }

        /// <summary>
        /// Gives the line the ARROW mark type while the record is written, so it is stored as an
        /// arrow, then puts back the line's previous type.
        /// </summary>
        internal override void RenderAs(App.Annotations.MarkRecord record) {
            ImGearARTMarkType previousType = this.Line.Type;
            this.Line.SetMarkType(this.Type);
            this.Line.RenderAs(record);
            this.Line.SetMarkType(previousType);
        }

        /// <summary>
        /// Returns the line's storage object, since the arrow holds no state beyond its line.
        /// </summary>
        internal override object GetLineState() {
            return this.Line.GetStorageObject();
        }

        /// <summary>
        /// Drawing is done entirely by the line with the given context and graphics.
        /// </summary>
        internal override void Draw(App.Annotations.RenderContext context, System.Drawing.Graphics graphics) {
            this.Line.Render(context, graphics);
        }

        /// <summary>
        /// Nothing to update here, since Type always reports ARROW whatever is passed in.
        /// </summary>
        internal override void NotifyTypeChanged(ImGearARTMarkType markType) {
        }

        /// <summary>
        /// The line is moved even for a zero offset, but both endpoint notifications are raised
        /// only when at least one offset is nonzero.
        /// </summary>
        public override void Move(int offsetX, int offsetY) {
            this.MC(ImGearARTAccessRights.Move);
            this.Line.Move(offsetX, offsetY);
            if (offsetX != 0 || offsetY != 0) {
                this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1836));
                this.OnPropertyChanged(global::App.Annotations.StringTable.ReadString(1857));
            }
        }

        /// <summary>
        /// Passed to the line unchanged; the bounds and selection points read afterwards come from
        /// the rotated line.
        /// </summary>
        public override void Rotate(ImageGear.Core.ImGearPoint center, ImageGear.Core.ImGearRotationValues rotationAngle) {
            this.Line.Rotate(center, rotationAngle);
        }

        /// <summary>
        /// Passed to the line unchanged, mirroring the line about the given center.
        /// </summary>
        public override void Flip(ImageGear.Core.ImGearPoint center, ImageGear.Core.ImGearFlipModes flipMode) {
            this.Line.Flip(center, flipMode);
        }

        /// <summary>
        /// Render bounds depend on the page display and come entirely from the line.
        /// </summary>
        public override ImageGear.Core.ImGearRectangle GetRenderBounds(ImageGear.Display.IImGearPageDisplay pageDisplay) {
            return this.Line.GetRenderBounds(pageDisplay);
        }

        /// <summary>
        /// Delegates to the line's save preparation; the arrow has nothing else to reset.
        /// </summary>
        internal override void Reset() {
            this.Line.PrepareForSave();
        }

        /// <summary>
        /// Restores the existing line in place from the load context; the line object itself is not
        /// replaced.
        /// </summary>
        internal override void LoadState(App.Annotations.LoadContext context) {
            this.Line.RestoreFromXml(context);
        }
    }

    /// <summary>
    /// Event data holding a layer name fixed at construction and a password slot that stays null
    /// until a handler sets it.
    /// </summary>
    public class ImGearARTGetNotateXpressLayerPasswordEventArgs : System.EventArgs {
        private string layerName;
        private string layerPassword;

        /// <summary>
        /// Internal, so only code in the same assembly creates it; handlers receive it and fill in
        /// LayerPassword.
        /// </summary>
        internal ImGearARTGetNotateXpressLayerPasswordEventArgs(string layerName) {
            this.layerName = layerName;
        }

        public string LayerName {
            get {
                return this.layerName;
            }
        }

        public string LayerPassword {
            get {
                return this.layerPassword;
            }
            // Stored as given with no checks, so null or an empty string is kept as is.
            set {
                this.layerPassword = value;
            }
        }
    }
}
