using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;


using ImageGear.Core;
using ImageGear.Display;

using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Defines a object for manipulating annotations.
    /// </summary>
    /// <remarks>
    /// <para>
    /// The <b>ImGearARTPage</b> object encapsulates the annotation burn-in operation,
    /// a set of marks and addition information about marks and display. The marks and
    /// their properties (except for transformation) remain intact after you created or loaded
    /// them from any source, apply transformation to the page (the
    /// <see cref="ImGearARTPage.Rotate" qualify="true">ImGearARTPage.Rotate</see> and
    /// <see cref="ImGearARTPage.Flip" qualify="true">ImGearARTPage.Flip</see> methods), adjust size and aspect
    /// by applying a display. No modification of the components of the object occurs
    /// unless you explicitly command. Use the <b>ApplyToImage</b> method to burn
    /// annotations to a raster page.
    /// </para>
    /// <para>
    /// The <b>ImGearARTPage</b> is a node control to work with other ImageGear classes.
    /// For example, you can use <b>ImGearIOArt2D</b> objects to pass an <b>ImGearARTPage</b>
    /// to an application by container interface, and You can use <b>ImGearARTPagePtrStack</b> methods
    /// to manipulate a collection of pages.
    /// </para>
    /// <para>
    /// No other classes require a preliminarily internal initialization.
    /// </para>
    /// <para>
    /// You can stream a <b>ImGearARTPage</b> object to a file, socket, in-memory.
    /// </para>
    /// </remarks>
    /// <note>
    /// Use the <b>ImGearARTPage</b> object to manipulate ART and POI
    /// container files, to keep and pass annotations as internal object,
    /// to load / save annotations using data stream, to copy and paste collection
    /// of marks from page to page.
    /// </note>
    /// <seealso cref="ImGearARTMark" qualify="true">ImGearARTMark</seealso>
    /// <seealso cref="ImGearARTPagePtrStack" qualify="true">ImGearARTPagePtrStack</seealso>
    /// <seealso cref="ImGearARTPagePtrStackIterator" qualify="true">ImGearARTPagePtrStackIterator</seealso>
    /// <seealso cref="ImGearARTPageIterator" qualify="true">ImGearARTPageIterator</seealso>
    /// <seealso cref="Formats/IOArt2D/IImGearIOArt2D" qualify="true">IImGearIOArt2D</seealso>
    /// <seealso cref="ImageGear.Core.ImGearPage" qualify="true">ImGearPage</seealso>
    /// <seealso cref="ImageGear.Display.ImGearPageDisplay" qualify="true">ImGearPageDisplay</seealso>
    public class ImGearARTPage :
        ImGearAnnotationPage,
        IImGearARTMarkIDEnumerable,
        IEnumerable
    {
        internal ImGearARTGroupArray MarkGroups;
        internal MarkList zOrderMarks = new MarkList();
        private bool marksChanged = false;
        private string author;
        private string comments;
        private string subject;
        private string title;
        private ImGearARTAspectKind aspectKind = ImGearARTAspectKind.Absolute;
        private ImageGear.Core.ImGearRasterPage popupTextIcon;
        private Dictionary<string, string> userDataAttributes = new Dictionary<string, string>();
        private ImGearARTAccessController accessController;
        private int startIndex = -1;
        private IImGearResolution resolution;
        internal static MarkVisitor defaultPageHolder;
        private BoundsHolder bounds;
        private OrientationValue orientation;
        private ImGearARTMarkEventHandler markAdded;
        private ImGearARTMarkEventHandler markZOrderChanged;
        private ImGearARTMarkEventHandler markRemoved;
        private ImGearARTMarkEventHandler markSelectionChanged;
        private ImGearARTMarkEventHandler markChanged;
        private ImGearARTSecureObjectData secureObjectData;

        /// <summary>
        /// Initializes a new instance of the ImGearARTPage class.
        /// </summary>
        public ImGearARTPage()
        {
            ResetState();
        }

        internal void ResetState()
        {
            MarkGroups = new ImGearARTGroupArray(this);
            zOrderMarks = new MarkList();
            orientation = new OrientationValue(ImGearOrientationModes.NORMAL);
            bounds = null;
            marksChanged = false;
        }

        #region ApplyToImage() Method

        /// <overloads>
        /// <summary>
        /// Applies the page annotations to a raster image.
        /// </summary>
        /// </overloads>
        ///
        /// ~
        ///
        /// <summary>
        /// Applies the page annotations to a raster image.
        /// </summary>
        /// <param name="image">
        /// An ImGearPage object that represents
        /// the raster page to which annotations will appended.
        /// </param>
        /// <remarks>
        /// <para>
        /// All annotation markups and related attributes are copied to the raster page
        /// image. The page and markup attributes are not affected by the burn-in
        /// operation. The burn-in operation does not emulate the drawing operations
        /// performed by the <see cref="ImGearART.Display" qualify="true">ImGearART.Display</see> method, except for the encryption operation.
        /// </para>
        /// <para>
        /// The operation performed is based on the <see cref="AspectKind" qualify="true">AspectKind</see> property value. If the property
        /// value is <b>Relative</b> all markups are copied to the raster page image
        /// according to the markup coordinates. If the <b>AspectKind</b> property value
        /// is <b>Absolute</b> the additional transformation (rotation and scaling) to the page
        /// markups is applied. This behavior is similar to <b>Relative</b> aspect but
        /// the page size and the target image size is taken into account. Note, that
        /// the default value is <b>Absolute</b>.
        /// </para>This operation is opposite to the <see cref="ImGearARTSecureObjectData.Encrypt" qualify="true">ImGearARTSecureObjectData.Encrypt</see> method.
        /// </remarks>
        /// <seealso cref="AspectKind" qualify="true">AspectKind</seealso>
        /// <seealso cref="ImGearART.Display" qualify="true">ImGearART.Display</seealso>
        /// <seealso cref="ImGearARTSecureObjectData.Encrypt" qualify="true">ImGearARTSecureObjectData.Encrypt</seealso>
        public void ApplyToImage(ImGearPage image)
        {
            // Page-level View right is checked first, so a denied caller gets an exception even
            // when image is null.
            CheckAccess(ImGearARTAccessRights.View);
            if (null == image) return;
            // Holds the encryption marks already applied in this pass; a later encryption mark
            // whose bounds overlap any of them is skipped.
            ArrayList ignoredMarks = new ArrayList();

            // Encryption mark processing
            foreach (ImGearARTMark mark in this)
            {
                if (mark.Type == ImGearARTMarkType.ENCRYPTION)
                {
                    ImGearARTEncryption encr = (ImGearARTEncryption)mark;

                    bool inIgnoredList = false;

                    foreach (ImGearARTEncryption ignoredMark in ignoredMarks)
                    {
                        // One intersecting applied mark is enough to skip this one. For example,
                        // with A at (0,0)-(100,100) applied first, B at (50,50)-(150,150) is
                        // skipped and never encrypts its non-overlapping part.
                        if (ignoredMark.Bounds.Intersect(encr.Bounds))
                        {
                            inIgnoredList = true;
                            break;
                        }
                    }

                    if (!inIgnoredList)
                    {
                        // Only ENCRYPTION marks change the image here; other mark types are not
                        // drawn by this method.
                        encr.Encrypt(image);
                        // Recorded only after Encrypt returns, so a mark whose Encrypt throws is
                        // never listed and the loop stops at that exception.
                        ignoredMarks.Add(encr);
                    }
                }
            }
        }
        #endregion //ApplyToImage() Method

        #region Add remove handle for mark events

        /// <summary>
        /// Every entry lives in two places: its group, which gives ownership and naming, and
        /// zOrderMarks, which gives drawing and hit-test order. Both additions must happen
        /// together, or the mark would be drawn but not found, or found but not drawn.
        /// </summary>
        internal int AddToGroupByName(MarkEntry entry, string groupName)
        {
            // The group is looked up by name through the group array; whether a missing name
            // creates a group or fails is decided there.
            ImGearARTGroup group = MarkGroups.GetGroup(groupName);
            group.AddEntry(entry);
            // New marks are appended to the end of the z-order, so a newly added mark is drawn on
            // top of all existing marks.
            zOrderMarks.Add(entry);
            return entry.Id;
        }

        /// <summary>
        /// Same two-list rule as AddToGroupByName; groupIndex is not range-checked here, and an
        /// out-of-range index fails in the group array indexer before anything is added.
        /// </summary>
        private int AddToGroupByIndex(MarkEntry entry, int groupIndex)
        {
            ImGearARTGroup group = MarkGroups[groupIndex];
            // The return value of AddEntry is not used; the mark ID returned to the caller is the
            // one assigned before the add.
            int Cndx = group.AddEntry(entry);
            zOrderMarks.Add(entry);
            return entry.Id;
        }

        /// <summary>
        /// Every mark raises PropertyChanged; only the point-based types below also raise point
        /// events, and each has to be cast to its concrete type because the events are declared
        /// there.
        /// </summary>
        internal void SubscribeMarkEvents(MarkEntry entry)
        {
            // Each subscription must be matched by UnsubscribeMarkEvents with the same handlers;
            // otherwise the mark keeps a reference to this page and keeps raising MarkChanged on
            // it after removal.
            entry.Mark.PropertyChanged += new PropertyChangedEventHandler(this.OnMarkPropertyChanged);
            // Mark types not listed here only report through PropertyChanged.
            switch (entry.Mark.Type)
            {
                case ImGearARTMarkType.CURVE:
                    {
                        ((ImGearARTCurve)entry.Mark).PointAdded += new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTCurve)entry.Mark).PointChanged += new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTCurve)entry.Mark).PointsRemoved += new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.FILLED_POLYGON:
                    {
                        ((ImGearARTFilledPolygon)entry.Mark).PointAdded += new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTFilledPolygon)entry.Mark).PointChanged += new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTFilledPolygon)entry.Mark).PointsRemoved += new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.FREEHAND_LINE:
                    {
                        ((ImGearARTFreeLine)entry.Mark).PointAdded += new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTFreeLine)entry.Mark).PointChanged += new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTFreeLine)entry.Mark).PointsRemoved += new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.HOLLOW_POLYGON:
                    {
                        ((ImGearARTHollowPolygon)entry.Mark).PointAdded += new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTHollowPolygon)entry.Mark).PointChanged += new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTHollowPolygon)entry.Mark).PointsRemoved += new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.POLYGON:
                    {
                        ((ImGearARTPolygon)entry.Mark).PointAdded += new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTPolygon)entry.Mark).PointChanged += new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTPolygon)entry.Mark).PointsRemoved += new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.POLYLINE:
                    {
                        ((ImGearARTPolyline)entry.Mark).PointAdded += new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTPolyline)entry.Mark).PointChanged += new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTPolyline)entry.Mark).PointsRemoved += new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.POLYRULER:
                    {
                        ((ImGearARTPolyRuler)entry.Mark).PointAdded += new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTPolyRuler)entry.Mark).PointChanged += new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTPolyRuler)entry.Mark).PointsRemoved += new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

            }
        }

        /// <summary>
        /// Mirror of SubscribeMarkEvents. Removing a delegate built from the same target and method
        /// removes the matching subscription, so the type list here must match the subscribe list
        /// case for case.
        /// </summary>
        internal void UnsubscribeMarkEvents(MarkEntry entry)
        {
            entry.Mark.PropertyChanged -= new PropertyChangedEventHandler(this.OnMarkPropertyChanged);
            // A type added to the subscribe switch but not here would leave its point handlers
            // attached.
            switch (entry.Mark.Type)
            {
                case ImGearARTMarkType.CURVE:
                    {
                        ((ImGearARTCurve)entry.Mark).PointAdded -= new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTCurve)entry.Mark).PointChanged -= new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTCurve)entry.Mark).PointsRemoved -= new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.FILLED_POLYGON:
                    {
                        ((ImGearARTFilledPolygon)entry.Mark).PointAdded -= new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTFilledPolygon)entry.Mark).PointChanged -= new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTFilledPolygon)entry.Mark).PointsRemoved -= new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.FREEHAND_LINE:
                    {
                        ((ImGearARTFreeLine)entry.Mark).PointAdded -= new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTFreeLine)entry.Mark).PointChanged -= new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTFreeLine)entry.Mark).PointsRemoved -= new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.HOLLOW_POLYGON:
                    {

                        ((ImGearARTHollowPolygon)entry.Mark).PointAdded -= new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTHollowPolygon)entry.Mark).PointChanged -= new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTHollowPolygon)entry.Mark).PointsRemoved -= new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.POLYGON:
                    {
                        ((ImGearARTPolygon)entry.Mark).PointAdded -= new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTPolygon)entry.Mark).PointChanged -= new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTPolygon)entry.Mark).PointsRemoved -= new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.POLYLINE:
                    {
                        ((ImGearARTPolyline)entry.Mark).PointAdded -= new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTPolyline)entry.Mark).PointChanged -= new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTPolyline)entry.Mark).PointsRemoved -= new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }

                case ImGearARTMarkType.POLYRULER:
                    {
                        ((ImGearARTPolyRuler)entry.Mark).PointAdded -= new ImGearARTMarkPointEventHandler(this.OnMarkPointAdded);
                        ((ImGearARTPolyRuler)entry.Mark).PointChanged -= new ImGearARTMarkPointEventHandler(this.OnMarkPointChanged);
                        ((ImGearARTPolyRuler)entry.Mark).PointsRemoved -= new ImGearARTMarkEventHandler(this.OnMarkPointsRemoved);
                        break;
                    }
            }
        }

        /// <summary>
        /// Point changes are reported as a whole-mark change; the mark comes from the event
        /// arguments, while the other handlers build the arguments from the sender.
        /// </summary>
        private void OnMarkPointChanged(object sender, ImGearARTMarkPointEventArgs e)
        {
            // Events from a sender that is not a mark are ignored.
            if (sender is ImGearARTMark)
            {
                OnMarkChanged(new ImGearARTMarkEventArgs(e.Mark));
            }
        }

        private void OnMarkPointAdded(object sender, ImGearARTMarkPointEventArgs e)
        {
            if (sender is ImGearARTMark)
            {
                OnMarkChanged(new ImGearARTMarkEventArgs((ImGearARTMark)sender));
            }
        }

        /// <summary>
        /// The incoming arguments are forwarded unchanged, so no sender type check is done here.
        /// </summary>
        private void OnMarkPointsRemoved(object sender, ImGearARTMarkEventArgs e)
        {
            OnMarkChanged(e);
        }

        /// <summary>
        /// Any property change on a mark becomes a MarkChanged event and sets marksChanged through
        /// OnMarkChanged.
        /// </summary>
        private void OnMarkPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (sender is ImGearARTMark)
            {
                OnMarkChanged(new ImGearARTMarkEventArgs((ImGearARTMark)sender));
            }
        }

        #endregion

        /// <summary>
        /// IDs are handed out by counting up from startIndex until an ID not held by any mark is
        /// found. With startIndex -1 and marks 0, 1 and 3 present, the call tries 0 and 1, returns
        /// 2, and leaves startIndex at 2; the next call returns 4.
        /// </summary>
        internal
        int NextMarkId() // gets a unique ID for a mark
        {
            MarkEntry tempMark;

            // The counter is advanced before the first test, so the value stored in startIndex
            // itself is never returned.
            do
            {
                startIndex++;
                // FindEntryById checks View access on every entry it visits, so with a restrictive
                // access controller this search can throw before an ID is found.
                tempMark = FindEntryById(startIndex);
            }
            while (null != tempMark);

            // startIndex now equals the returned ID; it is consumed even if the caller later fails
            // to add the mark.
            return startIndex;
        }

        /// <summary>
        /// Gets or sets the starting identifier (ID) number used for new marks.
        /// </summary>
        /// <value>
        /// The starting identifier (ID) number to be used for new marks.
        /// </value>
        /// <remarks>
        /// The value of ID numbers must be greater than or equal to zero.
        /// </remarks>
        public int StartIndex
        {
            // Reading needs page-level View access.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return startIndex;
            }
            // Setting needs Edit access; because the comparison below reads through the StartIndex
            // getter, View access is needed as well.
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // A PropertyChanged notification is raised only when the value actually changes.
                if (StartIndex != value)
                {
                    // The value is not validated; NextMarkId starts searching at value + 1.
                    startIndex = value;
                    this.OnPropertyChanged(StringTable.ReadString(3789));
                }
            }
        }

        #region Get marks methods

        /// <summary>
        /// Returns a MarkEntry object with the given ID.
        /// </summary>
        /// <param name="id">
        /// The ID of the mark to return.
        /// </param>
        /// <returns>
        /// A reference to the MarkEntry object with the given ID.
        /// </returns>
        internal
        MarkEntry FindEntryById(int id) // returns the mark with the given id or null if it does not exist
        {
            ImGearARTGroup group;
            MarkEntry currentMark;
            for (int groupIdx = 0; groupIdx < MarkGroups.groups.Count; groupIdx++)
            {
                group = (ImGearARTGroup)MarkGroups.groups[groupIdx];
                for (int markIdx = 0; markIdx < group.entries.Count; markIdx++)
                {
                    currentMark = (MarkEntry)group.entries[markIdx];
                    // Access is checked on every entry visited before its ID is compared, so a
                    // View-denied mark placed ahead of the match makes the lookup throw, not skip.
                    CheckAccess(ImGearARTAccessRights.View, currentMark.Mark);
                    if (currentMark.Id == id)
                    {
                        return currentMark;
                    }
                }
            }
            // No entry with that ID in any group.
            return null;
        }

        /// <summary>
        /// Unlike FindEntryById, access is checked only on the matching entry, so View-denied marks
        /// elsewhere do not stop the search. The group name is written only when a match is found;
        /// otherwise the caller's value stays as it was.
        /// </summary>
        internal MarkEntry FindMarkEntryById(int id, ref string groupName)
        {
            ImGearARTGroup group;
            MarkEntry currentMark;
            for (int groupIdx = 0; groupIdx < MarkGroups.groups.Count; groupIdx++)
            {
                group = (ImGearARTGroup)MarkGroups.groups[groupIdx];
                for (int markIdx = 0; markIdx < group.entries.Count; markIdx++)
                {
                    currentMark = (MarkEntry)group.entries[markIdx];
                    if (currentMark.Id == id)
                    {
                        CheckAccess(ImGearARTAccessRights.View, currentMark.Mark);
                        groupName = group.Name;
                        return currentMark;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Finds the entry by reference equality with the mark object; a clone of a page mark is a
        /// different object and is not found.
        /// </summary>
        internal
        MarkEntry FindEntryForMark(ImGearARTMark mark)
        {
            ImGearARTGroup group;
            MarkEntry currentMark;
            for (int groupIdx = 0; groupIdx < MarkGroups.groups.Count; groupIdx++)
            {
                group = (ImGearARTGroup)MarkGroups.groups[groupIdx];
                for (int markIdx = 0; markIdx < group.entries.Count; markIdx++)
                {
                    currentMark = (MarkEntry)group.entries[markIdx];
                    // As in FindEntryById, every visited entry must pass the View check, not just
                    // the match.
                    CheckAccess(ImGearARTAccessRights.View, currentMark.Mark);
                    if (currentMark.Mark == mark)
                    {
                        return currentMark;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Reference lookup that reports the owning group name; access is checked only on the
        /// match.
        /// </summary>
        internal MarkEntry FindEntryByMark(ImGearARTMark mark, ref string groupName)
        {
            ImGearARTGroup group;
            MarkEntry currentMark;
            for (int groupIdx = 0; groupIdx < MarkGroups.groups.Count; groupIdx++)
            {
                group = (ImGearARTGroup)MarkGroups.groups[groupIdx];
                for (int markIdx = 0; markIdx < group.entries.Count; markIdx++)
                {
                    currentMark = (MarkEntry)group.entries[markIdx];
                    if (currentMark.Mark == mark)
                    {
                        CheckAccess(ImGearARTAccessRights.View, currentMark.Mark);
                        groupName = group.Name;
                        return currentMark;
                    }

                }
            }
            return null;
        }

        #endregion // Get marks methods

        #region Display method

        /// <summary>
        /// Draws page marks through surface and optionally deletes them afterwards. groupOrder
        /// lists group indexes in drawing order; null means all groups in their stored order.
        /// </summary>
        internal void BurnInMarks(ImGearPage page, Bitmap image, IImGearScrollableView view, ImGearPageDisplay display, GraphicsViewSurface surface, ImGearARTBurnInOptions options, int[] groupOrder)
        {
            // The converter is built with no scroll offset, so marks are placed in page
            // coordinates rather than the current scrolled view.
            int offsetX = 0;
            int offsetY = 0;

            if (groupOrder == null)
            {
                // Identity order: for three groups the array is {0, 1, 2}.
                groupOrder = new int[MarkGroups.Count];

                for (int i = 0; i < Groups.Count; i++)
                {
                    groupOrder[i] = i;
                }
            }

            // Sized to the total mark count, which is the most marks the loops below can record,
            // so the index cannot run past the end.
            ImGearARTMark[] markIDs = new ImGearARTMark[MarkCount];
            int markCount = 0;

            // With no target bitmap nothing is drawn and nothing is deleted, even if DELETE_MARKS
            // is set.
            if (image != null)
            {
                ConverterBase pageDisplay = new CoordinateConverter(view, display, this, surface.GetGraphics(), offsetX, offsetY);
                RenderContext viewTransform = new RenderContext(view, surface, pageDisplay);
                viewTransform.PopupTextIcon = popupTextIcon;

                // Marks are drawn group by group in groupOrder, not in zOrderMarks order, so the
                // burned stacking can differ from the on-screen stacking.
                foreach (int groupIndex in groupOrder)
                {
                    // Each index in a caller-supplied groupOrder must be a valid group index; the
                    // indexer also checks page View access.
                    ImGearARTGroup group = Groups[groupIndex];
                    foreach (MarkEntry currentMark in group.entries)
                    {
                        // skip invisible marks
                        if (((options & ImGearARTBurnInOptions.VISIBLE) != 0) && (!currentMark.Mark.Visible))
                        {
                            continue;
                        }

                        // skip unselected marks
                        if (((options & ImGearARTBurnInOptions.SELECTED) != 0) && (!currentMark.Selected))
                        {
                            continue;
                        }

                        // Only image-coordinate marks are burned, and only when a raster page is
                        // given; other marks are neither drawn nor recorded for deletion.
                        if ((currentMark.CoordinatesType == ImGearARTCoordinatesType.IMAGE_COORD) && (null != page))
                        {
                            // check whether this is a custom mark
                            if (currentMark.Mark.Type == ImGearARTMarkType.CUSTOM)
                            {
                                string userType = ((ImGearARTCustomMark)currentMark.Mark).UserType;
                                ImGearARTCustomDrawingController customController =
                                    ImGearARTCustomDrawingController.GetCustomController(userType);
                                // A custom mark whose user type has no registered controller is
                                // skipped silently but is still recorded below, so DELETE_MARKS
                                // removes it.
                                if (customController != null)
                                {
                                    customController.DrawMark(
                                        (ImGearARTCustomMark)currentMark.Mark,
                                        viewTransform,
                                        viewTransform.Surface.GetGraphics(),
                                        false);
                                }
                            }
                            else
                            {
                                currentMark.Mark.Draw(viewTransform);
                            }
                            // Recorded for the optional deletion pass below.
                            markIDs[markCount++] = currentMark.Mark;
                        }
                    }
                }

                // Deletion runs only after all groups have been enumerated, because removing
                // entries while the foreach is walking group.entries would change the collection
                // under the enumerator.
                if ((options & ImGearARTBurnInOptions.DELETE_MARKS) != 0)
                {
                    for (int i = 0; i < markCount; i++)
                    {
                        // Each removal goes through MarkRemove and needs Delete access; a denied
                        // mark throws and stops the remaining deletions.
                        this.MarkRemove(markIDs[i]);
                    }
                }
            }
        }

        /// <summary>
        /// Draws every visible mark in z-order onto the given surface. Only GraphicsViewSurface is
        /// handled; any other surface draws nothing.
        /// </summary>
        internal
        override void DrawMarksInto(IImGearScrollableView view,
            ImGearPageDisplay display,
            IDrawSurface context,
            int left,
            int top,
            int width,
            int height,
            bool quick,
            object aspect,
            int focusMarkId)
        {
            if (context is GraphicsViewSurface)
            {
                GraphicsViewSurface cx = (GraphicsViewSurface)context;

                // Two converters are built: one maps page coordinates with the scroll offset
                // (left, top), the other maps marks that use non-image coordinates.
                ConverterBase pageDisplay = new CoordinateConverter(view, display, this, cx.GetGraphics(), left, top);
                ConverterBase markDisplay = new UnitConverter(view, display, cx.GetGraphics());

                RenderContext viewTransform = new RenderContext(view, cx, pageDisplay, focusMarkId);
                viewTransform.Quick = quick;
                viewTransform.AspectKind = AspectKind;
                viewTransform.PopupTextIcon = popupTextIcon;
                // display is dereferenced here before the null checks below, so a null display
                // fails at this line.
                viewTransform.DisplayBackground = display.Background.Color;

                // The resolution is copied only when the display has a page with a raster image;
                // otherwise the render context keeps whatever resolution it starts with.
                if (display != null)
                {
                    if (display.Page != null)
                    {
                        if (display.Page.DIB != null)
                        {
                            viewTransform.Resolution = new ImGearResolution(display.Page.DIB.ImageResolution);
                        }
                    }
                }

                // Same settings as viewTransform but with the unit converter, for marks not in
                // image coordinates.
                RenderContext markTransform = new RenderContext(view, cx, markDisplay, focusMarkId);
                markTransform.Quick = quick;
                markTransform.AspectKind = AspectKind;
                markTransform.PopupTextIcon = popupTextIcon;
                markTransform.DisplayBackground = display.Background.Color;

                if (display != null)
                {
                    if (display.Page != null)
                    {
                        if (display.Page.DIB != null)
                        {
                            markTransform.Resolution = new ImGearResolution(display.Page.DIB.ImageResolution);
                        }
                    }
                }

                // Sorted IDs of marks in hidden groups, or null when every group is visible.
                // Sorting is what makes the BinarySearch below valid.
                List<int> hiddenGroups = GetHiddenMarkIds(Groups);

                MarkEntry currentMark;
                int hiddenGroupIndex;

                // The focus rectangle is excluded from the clip while the focus mark is active, so
                // other marks do not paint over that area.
                Rectangle focusRect = new Rectangle(left, top, width, height);
                Graphics g;
                Region clip = null;

                // -1 means no mark has focus, and the clip is left untouched.
                if (-1 != focusMarkId)
                {
                    g = cx.GetGraphics();
                    // The original clip is kept so the finally block can restore it even if
                    // drawing throws.
                    clip = g.Clip;
                    // A new Region is infinite, so excluding the rectangle leaves everything
                    // except the focus area drawable.
                    Region tempRegion = new Region();
                    tempRegion.Exclude(focusRect);
                    g.Clip = tempRegion;
                }

                try
                {
                    // zOrderMarks runs from back to front, so later marks are drawn over earlier
                    // ones.
                    foreach (MarkEntry markUoW in zOrderMarks)
                    {
                        currentMark = (MarkEntry)markUoW;
                        // View-denied marks are skipped silently here, not reported by exception
                        // as in the page-level checks.
                        if (null != AccessController)
                            if (!AccessController.IsAccessAllowed(ImGearARTAccessRights.View, currentMark.Mark))
                                continue;
                        if (hiddenGroups != null && hiddenGroups.Count > 0)
                        {
                            // The list stays sorted through removal, so the binary search remains
                            // valid on every pass.
                            hiddenGroupIndex = hiddenGroups.BinarySearch(currentMark.Id);
                            if (hiddenGroupIndex >= 0)
                            {
                                // Each ID appears at most once in the z-order, so a found ID can
                                // be dropped; this shrinks later searches and the list is rebuilt
                                // on each call.
                                hiddenGroups.RemoveAt(hiddenGroupIndex);
                                continue;
                            }
                        }

                        if (currentMark.Mark.Visible)
                        {
                            RenderContext coordTransform = markTransform;
                            // Image-coordinate marks follow the page transform only when the
                            // display has a page; without one they fall back to the unit
                            // transform.
                            if (currentMark.CoordinatesType == ImGearARTCoordinatesType.IMAGE_COORD)
                            {
                                if (null != (object)(display.Page))
                                {
                                    coordTransform = viewTransform;
                                }
                            }
                            if (currentMark.Mark.Type == ImGearARTMarkType.CUSTOM)
                            {
                                string userType = ((ImGearARTCustomMark)currentMark.Mark).UserType;
                                ImGearARTCustomDrawingController customController =
                                    ImGearARTCustomDrawingController.GetCustomController(userType);
                                // A custom mark whose user type has no registered controller is
                                // not drawn.
                                if (customController != null)
                                {
                                    customController.DrawMark(
                                        (ImGearARTCustomMark)currentMark.Mark,
                                        coordTransform, coordTransform.Surface.GetGraphics(), currentMark.Selected);
                                }
                            }
                            else
                            {
                                currentMark.Mark.Draw(coordTransform);

                                // Selection handles are drawn right after the mark itself, so a
                                // mark drawn later can cover them.
                                if (currentMark.Selected)
                                {
                                    currentMark.Mark.DrawSelection(coordTransform);
                                }
                            }
                        }

                    }// for
                }
                finally
                {
                    // Restore original GDI+ clipping.
                    if (-1 != focusMarkId)
                    {
                        g = cx.GetGraphics();
                        g.Clip = clip;
                    }
                }
            }
        }
        #endregion // Display method

        #region QuickDisplay

        /// <summary>
        /// Same drawing order and filters as DrawMarksInto, but marks are drawn onto cacheSurface
        /// while coordinates are computed with surface's Graphics, and drawing is limited to
        /// invalidRect.
        /// </summary>
        internal override
        void DrawMarkPairs(IImGearScrollableView view,
            ImGearPageDisplay display,
            IDrawSurface cacheSurface,
            IDrawSurface surface,
            int offsetX,
            int offsetY,
            bool quick,
            object aspect,
            int focusMarkId,
            IImGearRectangle invalidRect)
        {
            // Both surfaces must be GraphicsViewSurface; otherwise nothing is drawn.
            if ((cacheSurface is GraphicsViewSurface) && (surface is GraphicsViewSurface))
            {
                // The rectangle is copied before being offset, so the caller's rectangle object is
                // not moved. With invalidRect at (10,10)-(50,50) and offsets (100,20), the render
                // contexts receive (110,30)-(150,70).
                invalidRect = new ImGearRectangle(invalidRect);
                invalidRect.Offset(offsetX, offsetY);

                GraphicsViewSurface cx1 = (GraphicsViewSurface)cacheSurface;
                GraphicsViewSurface cx2 = (GraphicsViewSurface)surface;

                ConverterBase pageDisplay1 = new CoordinateConverter(view, display, this, cx2.GetGraphics(), offsetX, offsetY);
                ConverterBase pageDisplay2 = new UnitConverter(view, display, cx2.GetGraphics());

                // Both converters get the same origin, so image-coordinate and
                // non-image-coordinate marks line up on the cache surface.
                pageDisplay1.Origin = new ImGearPoint(offsetX, offsetY);
                pageDisplay2.Origin = new ImGearPoint(offsetX, offsetY);

                RenderContext viewTransform = new RenderContext(view, cx1, pageDisplay1, focusMarkId);
                viewTransform.Quick = quick;
                viewTransform.AspectKind = AspectKind;
                viewTransform.PopupTextIcon = popupTextIcon;
                viewTransform.UpdateRectangle = invalidRect;
                // As in DrawMarksInto, display is dereferenced before it is checked for null.
                viewTransform.DisplayBackground = display.Background.Color;

                if (display != null)
                {
                    if (display.Page != null)
                    {
                        if (display.Page.DIB != null)
                        {
                            viewTransform.Resolution = new ImGearResolution(display.Page.DIB.ImageResolution);
                        }
                    }
                }

                RenderContext markTransform = new RenderContext(view, cx1, pageDisplay2, focusMarkId);
                markTransform.Quick = quick;
                markTransform.AspectKind = AspectKind;
                markTransform.PopupTextIcon = popupTextIcon;
                markTransform.UpdateRectangle = invalidRect;
                markTransform.DisplayBackground = display.Background.Color;


                if (display != null)
                {
                    if (display.Page != null)
                    {
                        if (display.Page.DIB != null)
                        {
                            markTransform.Resolution = new ImGearResolution(display.Page.DIB.ImageResolution);
                        }
                    }
                }

                // Must be rebuilt for each call, because the loop below removes IDs from the list
                // as it finds them.
                List<int> hiddenGroups = GetHiddenMarkIds(Groups);

                // Back-to-front order, so the last mark in zOrderMarks ends up on top.
                foreach (MarkEntry markUoW in zOrderMarks)
                {
                    MarkEntry mark = markUoW;
                    if (null != AccessController)
                        if (!AccessController.IsAccessAllowed(ImGearARTAccessRights.View, mark.Mark))
                            continue;
                    if (hiddenGroups != null && hiddenGroups.Count > 0)
                    {
                        int hiddenGroupIndex = hiddenGroups.BinarySearch(mark.Id);
                        if (hiddenGroupIndex >= 0)
                        {
                            hiddenGroups.RemoveAt(hiddenGroupIndex);
                            continue;
                        }
                    }

                    if (mark.Mark.Visible)
                    {
                        RenderContext coordTransform = markTransform;
                        if (mark.CoordinatesType == ImGearARTCoordinatesType.IMAGE_COORD)
                        {
                            // Same fallback as DrawMarksInto: image-coordinate marks use the page
                            // transform only when the display has a page.
                            if (null != (object)(display.Page))
                            {
                                coordTransform = viewTransform;
                            }
                        }
                        if (mark.Mark.Type == ImGearARTMarkType.CUSTOM)
                        {
                            string userType = ((ImGearARTCustomMark)mark.Mark).UserType;
                            ImGearARTCustomDrawingController customController =
                                ImGearARTCustomDrawingController.GetCustomController(userType);
                            if (customController != null)
                            {
                                customController.DrawMark(
                                    (ImGearARTCustomMark)mark.Mark,
                                    coordTransform, coordTransform.Surface.GetGraphics(), mark.Selected);
                            }
                        }
                        else
                        {
                            mark.Mark.Draw(coordTransform);

                            if (mark.Selected)
                            {
                                mark.Mark.DrawSelection(coordTransform);
                            }
                        }
                    }
                }
            }
        }
        #endregion

        #region GetHiddenMarkIds()
        /// <summary>
        /// Returns the IDs of all marks in invisible groups, sorted ascending, or null when no
        /// group is hidden. An invisible but empty group yields an empty, non-null list.
        /// </summary>
        private List<int> GetHiddenMarkIds(ImGearARTGroupArray groups)
        {
            List<int> result = null;
            ImGearARTGroup group;

            // Groups are read with the indexer, which may do its own access checks.
            for (int groupIndex = 0; groupIndex < groups.Count; groupIndex++)
            {
                group = groups[groupIndex];
                if (!group.Visible)
                {
                    if (null == result)
                        result = new List<int>();

                    for (int markIndex = 0; markIndex < group.Count; markIndex++)
                    {
                        MarkEntry mark = group.GetEntry(markIndex);
                        result.Add(mark.Id);
                    }
                }
            }

            if (result != null)
            {
                if (result.Count > 0)
                {
                    // Callers use List.BinarySearch, which requires ascending order.
                    result.Sort();
                }
            }

            return result;
        }
        #endregion // GetHiddenMarkIds

        #region Read/write props

        /// <summary>
        /// Gets or sets the author of the page.
        /// </summary>
        /// <value>
        /// The name of the author of the page.
        /// </value>
        public string Author
        {
            // Page-level View right is required.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return author;
            }
            // Page-level Edit right is required; the value is stored without a change
            // notification.
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                author = value;
            }
        }

        /// <summary>
        /// Internal counterpart of Author that bypasses the access controller, for code that must
        /// read or restore page data regardless of the caller's rights.
        /// </summary>
        internal
        String AuthorNoAccessCheck
        {
            get { return author; }
            set { author = value; }
        }

        /// <summary>
        /// Gets or sets the comments of the page.
        /// </summary>
        /// <value>
        /// The comments of the page.
        /// </value>
        public string Comments
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return comments;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                comments = value;
            }
        }

        /// <summary>
        /// Bypasses the access controller, like AuthorNoAccessCheck.
        /// </summary>
        internal
        String CommentsNoAccessCheck
        {
            get { return comments; }
            set { comments = value; }
        }

        /// <summary>
        /// Gets or sets the subject of the page.
        /// </summary>
        /// <value>
        /// The value of the subject of the page.
        /// </value>
        public string Subject
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return subject;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                subject = value;
            }
        }

        /// <summary>
        /// Bypasses the access controller, like AuthorNoAccessCheck.
        /// </summary>
        internal
        String SubjectNoAccessCheck
        {
            get { return subject; }
            set { subject = value; }
        }

        /// <summary>
        /// Gets or sets the page title.
        /// </summary>
        /// <value>
        /// The title of the page.
        /// </value>
        public string Title
        {
            get { CheckAccess(ImGearARTAccessRights.View); return title; }
            set { CheckAccess(ImGearARTAccessRights.Edit); title = value; }
        }

        /// <summary>
        /// Bypasses the access controller, like AuthorNoAccessCheck.
        /// </summary>
        internal
        String TitleNoAccessCheck
        {
            get { return title; }
            set { title = value; }
        }

        /// <summary>
        /// Gets the page groups collection.
        /// </summary>
        /// <value>
        /// The reference to the collection object.
        /// </value>
        public ImGearARTGroupArray Groups
        {
            // Returns the live group array, not a copy; changes made through it affect the page
            // directly.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return MarkGroups;
            }
        }

        /// <summary>
        /// Gets the number of marks of the page.
        /// </summary>
        /// <value>
        /// The number of mars of the page.
        /// </value>
        public int MarkCount
        {
            // Counts entries group by group; marks in hidden groups are included, and the access
            // check is made once at page level, not per mark.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                int result = 0;
                foreach(ImGearARTGroup group in MarkGroups)
                {
                    result+=group.entries.Count;
                }
                return result;
            }
        }

        /// <summary>
        /// Gets or sets the marks change flag.
        /// </summary>
        /// <value>
        /// The flag value. Returns true if marks were changed. Otherwise, returns
        /// false.
        /// </value>
        public bool MarksChanged
        {
            // The flag is set to true by every On* event method; only callers reset it to false,
            // and ResetState clears it.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return marksChanged;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                marksChanged = value;
            }
        }

        /// <summary>
        /// Bypasses the access controller, used when loading or saving pages.
        /// </summary>
        internal
        bool MarksChangedNoAccessCheck
        {
            get { return marksChanged; }
            set { marksChanged = value; }
        }

        /// <summary>
        /// Gets or sets the aspect of the page display.
        /// </summary>
        /// <value>
        /// A value that is a member of the
        /// <see cref="ImGearARTAspectKind" qualify="true">ImGearARTAspectKind</see>
        /// enumeration.
        /// </value>
        /// <seealso cref="ImGearARTAspectKind" qualify="true">ImGearARTAspectKind</seealso>
        public ImGearARTAspectKind AspectKind
        {
            // Page-level View right is required.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return aspectKind;
            }
            // Changing the aspect makes rulers and poly-rulers recompute their measurements for
            // the new aspect before it is stored.
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // Setting the same value does nothing and raises no notification.
                if (aspectKind == value)
                    return;

                // zOrderMarks holds the same entries as the groups, so every ruler on the page is
                // visited exactly once.
                if (0 != zOrderMarks.Count)
                {
                    MarkEntry mark;
                    foreach (object o in zOrderMarks)
                    {
                        mark = (MarkEntry)o;
                        ImGearARTRuler ruler = mark.Mark as ImGearARTRuler;
                        if (ruler != null)
                        {
                            ImGearARTMeasurementUnit measureUnits = ruler.MeasurementUnit;
                            // The ruler keeps its current unit; only the aspect it is computed
                            // against changes.
                            ruler.ApplyMeasurementUnit(measureUnits, value);
                        }
                        else
                        {
                            ImGearARTPolyRuler polyruler = mark.Mark as ImGearARTPolyRuler;
                            if (polyruler != null)
                            {
                                ImGearARTMeasurementUnit measureUnits = polyruler.MeasurementUnit;
                                polyruler.ApplyMeasurementUnit(measureUnits, value);
                            }
                        }
                    }
                }
                // Stored only after the rulers have been updated, so the property notification
                // below reports a page that is already consistent.
                aspectKind = value;
                this.OnPropertyChanged(StringTable.ReadString(3810));
            }
        }

        /// <summary>
        /// Bypasses both the access check and the ruler update above.
        /// </summary>
        internal
        ImGearARTAspectKind AspectKindNoAccessCheck
        {
            get { return aspectKind; }
            set { aspectKind = value; }
        }

        /// <summary>
        /// Gets or sets the raster page to use when rendering text popup notes.
        /// </summary>
        /// <value>
        /// The ImGearRasterPage object to use when rendering text popup
        /// notes.
        /// </value>
        /// <remarks>
        /// <para>
        /// The page, if provided, must be an iconic image. Its size must not
        /// exceed ImGearART.GetMaxTextPopupIconSize() pixels. Otherwise,
        /// an exception is thrown.
        /// </para>
        /// <para>
        /// If PopupTextIcon property is set to null, the default icon
        /// is rendered.
        /// </para>
        /// </remarks>
        public ImGearRasterPage PopupTextIcon
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return popupTextIcon;
            }
            // The value is not checked here; it is passed as-is to every render context built
            // afterwards.
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                popupTextIcon = value;
                this.OnPropertyChanged(StringTable.ReadString(3831));
            }
        }

        /// <summary>
        /// Gets a dictionary of user data attributes.
        /// </summary>
        /// <value>
        /// The dictionary of user data attributes.
        /// </value>
        /// <remarks>
        /// Use the <b>UserDataAttributes</b> property to gain access to the user-defined data
        /// attributes collection of a page. Each attribute has a name (key)
        /// and a a value. The attributes are stored as string pairs.
        /// </remarks>
        public IDictionary<string, string> UserDataAttributes
        {
            // Returns the live dictionary, so callers can add or remove attributes without a
            // further access check.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return userDataAttributes;
            }
        }

        /// <summary>
        /// Same dictionary as UserDataAttributes, without the access check.
        /// </summary>
        internal
        IDictionary<string, string> UserDataAttributesNoAccessCheck
        {
            get { return userDataAttributes; }
        }

        /// <summary>
        /// Gets or sets an access controller instance.
        /// </summary>
        /// <remarks>
        /// <para>
        /// The property determines whether the user is allowed to perform certain actions
        /// on the page, groups, and marks. Refer to the
        /// <see cref="ImGearARTAccessRights"  qualify="true">ImGearARTAccessRights</see>
        /// enumeration members for more details.
        /// </para>
        /// <para>
        /// As soon as an access controller is set for a page, all its groups and marks inherit
        /// the access controller, except for group or mark, which have already
        /// specified another controller. The controller is passed down through the hierarchy to
        /// all contained nodes.
        /// </para>
        /// <para>
        /// The property by default is null and access to all nodes is allowed. If a property
        /// is specified at any level of nodes--whether a page, a group, or a mark--then the
        /// specified access controller is used to determine validity of any manipulations with
        /// the node. If manipulation is allowed, the controller passes it further down to
        /// a node to check already for the it.
        /// </para>
        /// <para>
        /// An exception is thrown if manipulations on a node are not allowed. To avoid
        /// an exception, the <see cref="ImGearART.FireCallbacks" qualify="true">ImGearART.FireCallbacks</see> property
        /// must be set to <b>false</b>.
        /// </para>
        /// </remarks>
        /// <seealso cref="ImGearARTAccessController" qualify="true">ImGearARTAccessController</seealso>
        /// <seealso cref="ImGearARTAccessRights" qualify="true">ImGearARTAccessRights</seealso>
        /// <seealso cref="ImGearART.FireCallbacks" qualify="true">ImGearART.FireCallbacks</seealso>
        /// <seealso cref="ImGearARTAccessDeniedException" qualify="true">ImGearARTAccessDeniedException</seealso>
        public ImGearARTAccessController AccessController
        {
            // No access check on either accessor, so a controller can always be installed or
            // cleared.
            get { return accessController; }
            set 
            {
                // The old controller is detached from this page before the new one is stored, so a
                // controller is never attached to two pages through this setter.
                if (accessController != null)
                {
                    accessController.Page = null;
                }
                accessController = value;
                // The controller is pushed down to the group array, every group and every mark,
                // replacing whatever each of them had before.
                MarkGroups.AccessController = value;
                foreach (ImGearARTGroup group in MarkGroups.groups)
                {
                    group.AccessController = accessController;
                    foreach (MarkEntry mark in group.entries)
                    {
                        mark.Mark.AccessController = value;
                    }
                }
                // Attached last, after propagation, so the controller sees a page whose nodes
                // already refer to it.
                if (accessController != null)
                {
                    accessController.Page = this;
                }
            }
        }

        /// <summary>
        /// Gets or sets the secure object data.
        /// </summary>
        /// <value>
        /// The reference to the data object.
        /// </value>
        /// <remarks>
        /// Specifies encryption, encryption dictionary, and cryptographic filter
        /// all together in a single object.
        /// </remarks>
        /// <seealso cref="ImGearARTSecureObjectData" qualify="true">ImGearARTSecureObjectData</seealso>
        public ImGearARTSecureObjectData SecureObjectData
        {
            // No access check on either accessor.
            get { return secureObjectData; }
            set { secureObjectData = value;         }
        }

        /// <summary>
        /// Gets or sets a resolution associated with the page.
        /// </summary>
        /// <value>
        /// An IImGearRectangle object that provides the resolution to be used
        /// when calculating pixel size of marks.
        /// </value>
        /// <remarks>
        /// <para>When most of the ART pages were created it was common
        /// to use a rectangle to specify resolution associated with the page.
        /// That resolution was used to calculate pixel size of marks. Now this
        /// function is considered obsolete, however, may still be needed sometimes.
        /// Please use this property instead to specify the rectangle.</para>
        /// <para>This resolution property will be used instead of the property AspectKind.</para>
        /// 
        /// <para>If no resolution is set, Bounds property will be used to
        /// calculate pixel size of the marks. If Bounds is also not set,
        /// ImageGear will use defaut value of 96 DPI.</para>
        /// </remarks>
        public IImGearResolution Resolution
        {
            // No access check on either accessor; setting raises a notification even when the
            // value does not change.
            get
            {
                return resolution;
            }
            set
            {
                resolution = value;
                this.OnPropertyChanged(StringTable.ReadString(3858));
            }
        }
        /// <summary>
        /// Specifies a rectangle associated with the page.
        /// </summary>
        /// <value>
        /// An IImGearRectangle object that specifies the rectangle
        /// to be associated with the page.
        /// </value>
        public IImGearRectangle Bounds
        {
            // Page-level View right is required.
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return bounds;
            }
            // Edit right is checked only when the value changes. The stored value is a new
            // BoundsHolder built from the argument, and the comparison uses reference inequality
            // against it, so assigning a value again generally counts as a change.
            set
            {
                if (bounds != value)
                {
                    CheckAccess(ImGearARTAccessRights.Edit);
                    bounds = new BoundsHolder(value);
                    this.OnPropertyChanged(StringTable.ReadString(4118));
                }
            }
        }
        /// <summary>
        /// Same wrapping and notification as Bounds, without the access check.
        /// </summary>
        internal
        IImGearRectangle BoundsNoAccessCheck
        {
            get { return bounds; }
            set
            {
                if (bounds != value)
                {
                    bounds = new BoundsHolder(value);
                    this.OnPropertyChanged(StringTable.ReadString(4118));
                }
            }
        }

        /// <summary>
        /// Picks the page extent from the first source available: the Bounds property, then the
        /// raster page size, then the view client rectangle; with none of them, an empty rectangle
        /// is returned.
        /// </summary>
        internal
        ImGearRectangle GetEffectiveBounds(ImGearPage page, IImGearScrollableView view)
        {
            ImGearRectangle result = new ImGearRectangle();
            // Reading Bounds here goes through its access check.
            if (Bounds != null)
            {
                // The property stores geometry
                result.CopyFrom(Bounds);
            }
            else if (page != null)
            {
                // The page geometry
                result.Left = 0;
                result.Top = 0;
                // Right and bottom are inclusive pixel indexes: an 800 x 600 image gives
                // (0,0)-(799,599).
                result.Right = page.DIB.Width - 1;
                result.Bottom = page.DIB.Height - 1;
            }
            else if (view != null)
            {
                // The client rect of the viewport
                result = view.ClientRectangle;
            }
            return result;
        } // GetEffectiveBounds

        /// <summary>
        /// Gets or sets a page orientation of the page.
        /// </summary>
        /// <value>
        /// An IImGearOrientation object that specifies an orientation
        /// of the page.
        /// </value>
        public IImGearOrientation Orientation
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return orientation;
            }
            // A copy of the incoming value is stored, so later changes to the caller's object do
            // not change the page orientation. A null value throws when its Value is read.
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // Only the orientation value is compared; an equal value raises no notification.
                if (orientation.Value != value.Value)
                {
                    orientation = new OrientationValue(value.Value);
                    this.OnPropertyChanged(StringTable.ReadString(1570));
                }
            }
        }
        /// <summary>
        /// Same copy and notification as Orientation, without the access check.
        /// </summary>
        internal
        IImGearOrientation OrientationNoCheckAccess
        {
            get { return orientation;	}
            set 
            {
                if (orientation.Value != value.Value)
                {
                    orientation = new OrientationValue(value.Value);
                    this.OnPropertyChanged(StringTable.ReadString(1570));
                }
            }
        }

        #endregion

        #region Add/remove marks

        /// <summary>
        /// Adds a mark to a specified group.
        /// </summary>
        /// <param name="mark">
        /// The mark to add.
        /// </param>
        /// <param name="type">
        /// The coordinate type of the mark.
        /// </param>
        /// <param name="groupName">
        /// The name of the group that receives the mark. If the group
        /// name is null, the mark will be added in the first available
        /// group.
        /// </param>
        /// <returns>
        /// An integer value. The ID of the new mark.
        /// </returns>
        /// <seealso cref="ImGearARTCoordinatesType" qualify="true">ImGearARTCoordinatesType</seealso>
        /// <seealso cref="MarkRemove" qualify="true">ImGearARTPage.MarkRemove</seealso>
        public int AddMark(ImGearARTMark mark, ImGearARTCoordinatesType type, string groupName)
        {
            // A null group name delegates to the first-group overload and never reaches the named
            // path.
            ImGearART.EnsureInitialized();
            if (groupName == null)
            {
                return AddMark(mark, type);
            }
            else
            {
                // The ID is taken before the access check, so a Create denial below still uses up
                // that ID.
                int id = NextMarkId();

                // The page stores a clone; the caller's mark object is not placed in the page, so
                // MarkRemove(mark) or MarkIsValid(mark) called with the original will not find it.
                MarkEntry markData = new MarkEntry((ImGearARTMark)mark.Clone(), type, id);
                // Create access is checked on the clone, which has no controller of its own yet,
                // before it is given the page controller.
                CheckAccess(ImGearARTAccessRights.Create, markData.Mark);
                // The clone inherits the page controller so later per-mark checks use the same
                // rules.
                markData.Mark.AccessController = AccessController;
                // The returned value is the new ID; use it, or MarkGet, to reach the page's copy.
                return AddToGroupByName(markData, groupName);
            }
        }

        /// <summary>
        /// Adds a mark in a specified group.
        /// </summary>
        /// <param name="mark">
        /// The mark to add.
        /// </param>
        /// <param name="type">
        /// The coordinate type of the mark.
        /// </param>
        /// <param name="groupIndex">
        /// The index of the group that receives the mark.
        /// </param>
        /// <returns>
        /// An integer value. The ID of the new mark.
        /// </returns>
        /// <seealso cref="ImGearARTCoordinatesType" qualify="true">ImGearARTCoordinatesType</seealso>
        /// <seealso cref="MarkRemove" qualify="true">ImGearARTPage.MarkRemove</seealso>
        public int AddMark(ImGearARTMark mark, ImGearARTCoordinatesType type, int groupIndex)
        {
            ImGearART.EnsureInitialized();
            // A page with no groups gets a default group first, so the default index 0 used by the
            // two-argument overload is valid. Any other index still has to exist.
            if (MarkGroups.Count == 0)
            {
                ImGearARTGroup group = new ImGearARTGroup(StringTable.ReadString(3879), null);
                // The new group takes the page controller, as the AccessController setter would
                // give it.
                group.AccessController = accessController;
                MarkGroups.Add(group);
            }
            int id = NextMarkId();
            // Clone does not duplicate an access controller.
            MarkEntry markData = new MarkEntry((ImGearARTMark)mark.Clone(), type, id);
            CheckAccess(ImGearARTAccessRights.Create, markData.Mark);
            markData.Mark.AccessController = AccessController;
            // groupIndex is not validated before the clone and ID are made, so a bad index fails
            // after an ID has been taken.
            return AddToGroupByIndex(markData, groupIndex);
        }
        
        /// <summary>
        /// Adds a mark to the first available group.
        /// </summary>
        /// <param name="mark">
        /// The mark to add.
        /// </param>
        /// <param name="type">
        /// The coordinate type of the mark.
        /// </param>
        /// <returns>
        /// An integer value. The ID of the new mark.
        /// </returns>
        /// <seealso cref="ImGearARTCoordinatesType" qualify="true">ImGearARTCoordinatesType</seealso>
        /// <seealso cref="MarkRemove" qualify="true">ImGearARTPage.MarkRemove</seealso>
        public int AddMark(ImGearARTMark mark, ImGearARTCoordinatesType type)
        {
            // Always targets group 0, creating a default group when the page has none.
            ImGearART.EnsureInitialized();
            return AddMark(mark, type, 0);
        }

        #endregion

        #region HitTest() Method

        /// <summary>
        /// Performs the mark hit test.
        /// </summary>
        /// <param name="devicePoint">
        /// The device the operation is performed on
        /// </param>
        /// <param name="pageView">
        /// The view window for display.
        /// </param>
        /// <param name="pageDisplay">
        /// A page display object that provide information support the display operation.
        /// </param>
        /// <param name="graphics">
        /// The Graphics object that provides device context for display.
        /// </param>
        /// <param name="offsetLeft">
        /// The left scroll offset in pixels.
        /// </param>
        /// <param name="offsetTop">
        /// The top scroll offset in pixels.
        /// </param>
        /// <returns>
        /// An integer value. The identifier of the found mark. Returns -1 if no mark is found.
        /// </returns>
        /// <remarks>
        /// The method is implemented for managed .NET environment.
        /// </remarks>
        public int HitTest(ImGearPoint devicePoint, IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, Graphics graphics, int offsetLeft, int offsetTop)
        {
            // The caller's Graphics is wrapped so the shared internal hit test can use it.
            GraphicsViewSurface cx2 = new GraphicsViewSurface(graphics, pageView);
            return HitTestInternal(devicePoint, pageView, pageDisplay, cx2, offsetLeft, offsetTop);
        }

        internal
        int HitTestInternal(ImGearPoint point,
            IImGearScrollableView view,
            ImGearPageDisplay display,
            GraphicsViewSurface surface,
            int offsetLeft,
            int offsetTop)
        {
            // Page-level View right is required; marks the caller may not view are skipped
            // silently below.
            CheckAccess(ImGearARTAccessRights.View);
            ConverterBase pageDisplay = new CoordinateConverter(view, display, this, surface.GetGraphics(), offsetLeft, offsetTop);
            ConverterBase markDisplay = new UnitConverter(view, display, surface.GetGraphics());

            RenderContext pageTransform = new RenderContext(view, surface, pageDisplay);
            pageTransform.PopupTextIcon = PopupTextIcon;
            RenderContext markTransform = new RenderContext(view, surface, markDisplay);
            markTransform.PopupTextIcon = PopupTextIcon;

            List<int> hiddenGroups = GetHiddenMarkIds(Groups);
            // Walks from the top of the z-order down, so where marks overlap the one drawn last,
            // the one visible on top, is reported.
            for (int markIndex = zOrderMarks.Count - 1; markIndex >= 0; markIndex--)
            {
                MarkEntry currentMark = zOrderMarks[markIndex];
                if (null != AccessController)
                    if (!AccessController.IsAccessAllowed(ImGearARTAccessRights.View, currentMark.Mark))
                        continue;
                if (hiddenGroups != null && hiddenGroups.Count > 0)
                {
                    // Valid because GetHiddenMarkIds returns a sorted list.
                    int hiddenGroupIndex = hiddenGroups.BinarySearch(currentMark.Id);
                    if (hiddenGroupIndex >= 0)
                    {
                        // Each ID occurs once in the z-order, so the found ID can be dropped to
                        // shorten later searches.
                        hiddenGroups.RemoveAt(hiddenGroupIndex);
                        continue;
                    }
                }
                if (currentMark.Mark.Visible)
                {
                    ImGearARTMarkHitTest result = ImGearARTMarkHitTest.OUTSIDE;
                    if (currentMark.CoordinatesType == ImGearARTCoordinatesType.IMAGE_COORD)
                    {
                        // Image-coordinate marks are tested with the scrolled page transform,
                        // other marks with the unit transform; the selection state is passed so
                        // handles can count as a hit.
                        result = currentMark.Mark.HitTest(point, pageTransform, currentMark.Selected);
                    }
                    else
                    {
                        result = currentMark.Mark.HitTest(point, markTransform, currentMark.Selected);
                    }
                    // Only ONMARK counts as a hit; any other result lets the search continue to
                    // marks further down.
                    if (result == ImGearARTMarkHitTest.ONMARK)
                        return currentMark.Id;
                }
            }
            // -1 means no visible, viewable mark lies under the point.
            return -1;
        }

        #endregion

        #region Convert coordinates

        /// <summary>
        /// Converts the marks coordinates to device coordinates, and vice versa.
        /// </summary>
        /// <param name="pageView">
        /// The viewport object for all page displays.
        /// </param>
        /// <param name="pageDisplay">
        /// The page display object responsible for specialized page attribute display.
        /// </param>
        /// <param name="graphics">
        /// The Graphics object that provide device context for display.
        /// </param>
        /// <param name="mode">
        /// What conversion to be applied.
        /// </param>
        /// <param name="points">
        /// The array of ImGearPoint objects, which represent points to be converted.
        /// For the managed environment the type is a two dimensionate array of integer numbers.
        /// The first dimension indicates the point number, while the second one indicates the
        /// X coordinate (0) and the Y coordinate (1).
        /// </param>
        /// <remarks><b>For a managed environment.</b> new coordinates
        /// are stored in the source array.</remarks>
        public void ConvertCoordinates(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, Graphics graphics, ImGearCoordConvModes mode, Array points)
        {
            // Page-level View right is required; an unlisted mode leaves points unchanged.
            CheckAccess(ImGearARTAccessRights.View);
            // Built without scroll offset, so points are treated as unscrolled device coordinates.
            CoordinateConverter cx = new CoordinateConverter(pageView, pageDisplay, this, graphics, 0, 0);
            switch (mode)
            {
                case ImGearCoordConvModes.SRC_TO_DEST:
                    // SRC_TO_DEST maps device points to page coordinates here; the converted
                    // values overwrite the input array.
                    cx.ConvertToPage(points);
                    break;

                case ImGearCoordConvModes.DEST_TO_SRC:
                    cx.ConvertToDevice(points);
                    break;
            }
        } // ConvertCoordinates
        
        
        /// <summary>
        /// Converts coordinates between source and device formats.
        /// </summary>
        /// <param name="pageView">An ImGearPageDisplay object to use.</param>
        /// <param name="pageDisplay">An ImGearPageDisplay object to use.</param>
        /// <param name="mode">An ImGearCoordConvModes value to use for conversion mode.</param>
        /// <param name="points">An array of points to be converted.</param>
        /// <remarks>Both source and destination points will already be laid out in memory and
        /// the routines will not perform any memory allocations or deallocations.</remarks>
        /// <seealso cref="ImageGear.Display.ImGearCoordConvModes">ImGearCoordConvModes</seealso>
        /// <seealso cref="ImageGear.Display.ImGearPageDisplay">ImGearPageDisplay</seealso>
        public void ConvertCoordinates(IImGearScrollableView pageView, IImGearPageDisplay pageDisplay, ImGearCoordConvModes mode, Array points)
        {
            // Page-level View right is required.
            CheckAccess(ImGearARTAccessRights.View);
        
            // convert pageDisplay to an object we can work with
            ImGearPageDisplay tempDisplay = null;
            // Only displays that expose a concrete ImGearPageDisplay are supported; any other
            // display leaves the points unchanged with no error.
            if (pageDisplay.InternalUseOnly() is ImGearPageDisplay)
                tempDisplay = (ImGearPageDisplay)pageDisplay.InternalUseOnly();
            else
                return; // can't work with it anymore so forget about it
        
            // with layout of device coordinates, we need to convert them to markup coordinates in place
            // ie. the device points need to be replaced with converted markup points
            CoordinateMapper context = new PageCoordinateConverter(pageView, tempDisplay, this, null, 0, 0, 1.0);

            // The modes map the opposite way from the Graphics overload: DEST_TO_SRC maps to
            // display and SRC_TO_DEST maps to page.
            switch (mode)
            {
                case ImGearCoordConvModes.DEST_TO_SRC:
                    context.MapArrayToDisplay(points);
                    break;

                case ImGearCoordConvModes.SRC_TO_DEST:
                    context.MapArrayToPage(points);
                    break;
            }
        } // ConvertCoordinates

        #endregion

        #region Coordinates system

        /// <summary>
        /// Switches a coordinates system of a mark.
        /// </summary>
        /// <param name="markId">
        /// A numeric mark identifier.
        /// </param>
        /// <param name="type">
        /// A new coordinates system of the mark.
        /// </param>
        public void MarkSetCoordType(int markId, ImGearARTCoordinatesType type)
        {
            // An unknown ID is ignored; the lookup itself can throw if any mark visited before the
            // match is View-denied.
            MarkEntry cr = FindEntryById(markId);
            if (null != (object)(cr))
            {
                CheckAccess(ImGearARTAccessRights.Edit, cr.Mark);
                // Only the entry's coordinate type changes; the mark's stored coordinates are not
                // converted, so the mark may appear at a different place.
                cr.CoordinatesType = type;
            }
        }

        /// <summary>
        /// Switches a coordinates system of a mark.
        /// </summary>
        /// <param name="mark">
        /// A mark object.
        /// </param>
        /// <param name="type">
        /// A new coordinates system of the mark.
        /// </param>
        public void MarkSetCoordType(ImGearARTMark mark, ImGearARTCoordinatesType type)
        {
            // Edit access is checked on the argument even if it is not on this page, in which case
            // nothing changes.
            CheckAccess(ImGearARTAccessRights.Edit, mark);
            foreach(ImGearARTGroup group in MarkGroups)
            {
                foreach (MarkEntry ark in group.entries)
                {
                    // Reference match: the page's own mark object must be passed, not the one
                    // originally given to AddMark.
                    if (ark.Mark == mark)
                    {
                        ark.CoordinatesType = type;
                    }
                }
            }
        }

        /// <summary>
        /// Switches a coordinates system of all page marks.
        /// </summary>
        /// <param name="type">
        /// A new coordinates system of the marks.
        /// </param>
        public void SetCoordType(ImGearARTCoordinatesType type)
        {
            // Reading Groups needs page-level View access; after that, groups and marks the caller
            // may not use are skipped silently rather than raising an exception.
            ImGearARTGroupArray groupArray = Groups;
            for (int groupNdx = 0; groupNdx < groupArray.Count; groupNdx++)
            {
                ImGearARTGroup group = groupArray[groupNdx];
                // A group hidden by View rights is skipped in full, including marks in it that
                // would be editable.
                if (null == AccessController || AccessController.IsAccessAllowed(ImGearARTAccessRights.View, group))
                {
                    foreach (MarkEntry mark in group.entries)
                    {
                        if (null != AccessController)
                            if (!AccessController.IsAccessAllowed(ImGearARTAccessRights.Edit, mark.Mark))
                                continue;
                        mark.CoordinatesType = type;
                    }
                }
            }
        }

        #endregion

        #region Remove marks

        /// <summary>
        /// Removes all marks.
        /// </summary>
        public void RemoveMarks()
        {
            // The groups are emptied before state is reset; ResetState then replaces the group
            // array and z-order list with new empty ones.
            Groups.RemoveAll();
            // ResetState also clears marksChanged and bounds, sets orientation back to NORMAL, and
            // keeps startIndex, so later IDs do not restart at 0.
            ResetState();
        }

        /// <summary>
        /// Removes a group of marks.
        /// </summary>
        /// <param name="marks">
        /// A collection array of marks to be removed.
        /// </param>
        public void RemoveMarks(ArrayList marks)
        {
            // Each mark is removed through MarkRemove and needs Delete access; a denial throws and
            // leaves the remaining marks in place.
            foreach (ImGearARTMark mark in marks)
            {
                MarkRemove(mark);
            }
        }

        /// <summary>
        /// Removes a group of marks.
        /// </summary>
        /// <param name="marksIds">
        /// A list of identifiers to be removed.
        /// </param>
        public void RemoveMarks(int[] marksIds)
        {
            // Each ID goes through MarkRemove(int); unknown IDs are skipped.
            foreach (int id in marksIds)
            {
                MarkRemove(id);
            }
        }

        #endregion

        #region Select marks

        /// <summary>
        /// Selects all marks.
        /// </summary>
        /// <param name="state">
        /// A boolean value to be set as selected state of all marks
        /// </param>
        public void SelectMarks(bool state)
        {
            // No per-mark access check; an event is raised only for marks whose state actually
            // changes.
            foreach (ImGearARTGroup group in Groups)
            {
                foreach (MarkEntry mark in group.entries)
                {
                    if (mark.Selected != state)
                    {
                        mark.Selected = state;
                        OnMarkSelectionChanged(new ImGearARTMarkEventArgs(mark.Mark));
                    }
                }
            }
        }

        #endregion

        #region Find methods

        /// <summary>
        /// Gets the mark object using mark identifier.
        /// </summary>
        /// <param name="markId">
        /// A unique identifier of the mark to find.
        /// </param>
        /// <returns>
        /// An ImGearARTMark object.
        /// </returns>
        public ImGearARTMark MarkGet(int markId)
        {
            // The lookup already checks View access, so the second check below repeats it for the
            // found mark.
            MarkEntry cr = FindEntryById(markId);
            if (null != (object)cr)
            {
                CheckAccess(ImGearARTAccessRights.View, cr.Mark);
                return cr.Mark;
            }
            return null;
        }

        /// <summary>
        /// Sets a flag of mark selection.
        /// </summary>
        /// <param name="markId">
        /// A unique identifier of a mark.
        /// </param>
        /// <param name="state">
        /// A boolean value representing the selection state.
        /// </param>
        public void MarkSelect(int markId, bool state)
        {
            // Edit access is checked only when a mark with that ID exists.
            MarkEntry cr = FindEntryById(markId);
            if (null != (object)(cr))
            {
                CheckAccess(ImGearARTAccessRights.Edit, cr.Mark);
                // No event and no marksChanged change when the state is already as requested.
                if (cr.Selected != state)
                {
                    cr.Selected = state;

                    OnMarkSelectionChanged(new ImGearARTMarkEventArgs(cr.Mark));
                }
            }
        }

        /// <summary>
        /// Sets a flag of mark selection for a given mark.
        /// </summary>
        /// <param name="mark">
        /// A mark to be removed.
        /// </param>
        /// <param name="state">
        /// The new state: true or false.
        /// </param>
        public void MarkSelect(ImGearARTMark mark, bool state)
        {
            // Unlike the ID overload, this one raises no selection event and does not set
            // marksChanged.
            CheckAccess(ImGearARTAccessRights.Edit, mark);
            foreach (ImGearARTGroup group in Groups)
            {
                foreach (MarkEntry ark in group.entries)
                {
                    if (ark.Mark == mark)
                    {
                        ark.Selected = state;
                    }
                }
            }
        }

        /// <summary>
        /// Removes a given mark from the page.
        /// </summary>
        /// <param name="markId">
        /// A unique identifier of a mark to be removed.
        /// </param>
        public void MarkRemove(int markId)
        {
            // Removes the first entry with that ID; an unknown ID does nothing.
            ImGearARTGroup group;
            MarkEntry currentMark;
            // Groups is read on every pass of the loop, which repeats the page-level View check.
            for (int groupIdx = 0; groupIdx < Groups.Count; groupIdx++)
            {
                group = (ImGearARTGroup)Groups[groupIdx];
                for (int markIdx = 0; markIdx < group.Count; markIdx++)
                {
                    currentMark = (MarkEntry)group.entries[markIdx];
                    if (currentMark.Id == markId)
                    {
                        // Delete access is checked only on the found mark, just before removal.
                        CheckAccess(ImGearARTAccessRights.Delete, currentMark.Mark);
                        ImGearARTMark mark = currentMark.Mark;
                        // Removal goes through the group, which must also take the entry out of
                        // zOrderMarks; this method does not touch the z-order list itself.
                        group.RemoveAt(markIdx);
                        if (mark != null)
                        {
                            // A removed mark is detached: it loses the page controller and its ID
                            // is set to -1, so the object can no longer be mistaken for a page
                            // mark.
                            mark.AccessController = null;
                            mark.Id = -1;
                        }
                        // Returns after the first match, which is enough because IDs are unique
                        // within a page.
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Removes a specified mark from the page.
        /// </summary>
        /// <param name="mark">
        /// The mark to be removed.
        /// </param>
        public void MarkRemove(ImGearARTMark mark)
        {
            // Delete access is checked before the search, so a denied mark that is not on this
            // page still throws.
            CheckAccess(ImGearARTAccessRights.Delete, mark);
            foreach (ImGearARTGroup group in MarkGroups)
            {
                for (int markIdx = 0; markIdx < group.entries.Count; markIdx++)
                {
                    MarkEntry currentMark = (MarkEntry)group.entries[markIdx];
                    // Reference match: the page's own mark object is required.
                    if (currentMark.Mark == mark)
                    {
                        group.RemoveAt(markIdx);
                        if (mark != null)
                        {
                            mark.AccessController = null;
                            mark.Id = -1;
                        }
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Gets the state of mark selection.
        /// </summary>
        /// <param name="mark">
        /// A mark object of interest.
        /// </param>
        /// <returns>
        /// A boolean value that represents the state.
        /// </returns>
        public bool MarkIsSelected(ImGearARTMark mark)
        {
            // No per-mark access check here, unlike the ID overload, which goes through
            // FindEntryById.
            CheckAccess(ImGearARTAccessRights.View);
            MarkEntry currentMark;
            foreach (ImGearARTGroup group in Groups)
            {
                for (int markidx = 0; markidx < group.entries.Count; markidx++)
                {
                    currentMark = (MarkEntry)group.entries[markidx];
                    if (mark == currentMark.Mark)
                        return currentMark.Selected;
                }
            }
            // false is returned both for unselected marks and for marks not on this page.
            return false;
        }

        /// <summary>
        /// Gets the state of mark selection.
        /// </summary>
        /// <param name="markId">
        /// The mark identifier.
        /// </param>
        /// <returns>
        /// A boolean value that represents the state.
        /// </returns>
        public bool MarkIsSelected(int markId)
        {
            CheckAccess(ImGearARTAccessRights.View);
            // The lookup checks View access on each entry it visits and can throw.
            MarkEntry currentMark = FindEntryById(markId);
            if (null != currentMark)
            {
                return currentMark.Selected;
            }
            return false;
        }

        /// <summary>
        /// Checks whether a mark is a valid object (exists).
        /// </summary>
        /// <param name="markId">
        /// A unique identifier of a mark.
        /// </param>
        /// <returns>
        /// True if a mark exists. Otherwise, returns false.
        /// </returns>
        public bool MarkIsValid(int markId)
        {
            CheckAccess(ImGearARTAccessRights.View);
            MarkEntry currentMark = FindEntryById(markId);
            // A mark hidden from the caller can still make the lookup throw rather than return
            // false.
            return (currentMark != null);
        }

        /// <summary>
        /// Checks whether a mark is a valid object (exists).
        /// </summary>
        /// <param name="mark">
        /// A mark object.
        /// </param>
        /// <returns>
        /// True if a mark exists. Otherwise, returns false.
        /// </returns>
        public bool MarkIsValid(ImGearARTMark mark)
        {
            CheckAccess(ImGearARTAccessRights.View);
            // Reference lookup: a clone of a page mark reports false.
            MarkEntry currentMark = FindEntryForMark(mark);
            return (currentMark != null);
        }

        #endregion

        /// <overloads>
        /// <summary>
        /// Returns an enumerator for this ImGearARTPage object.
        /// </summary>
        /// </overloads>
        /// ~
        /// <summary>
        /// Returns an enumerator for this ImGearARTPage object.
        /// </summary>
        /// <returns>
        /// An ImGearARTPageEnumerator object.
        /// </returns>
        /// <remarks>
        /// <para>
        /// <b>Managed usage:</b> You must dispose of this enumerator when you are finished
        /// with it.
        /// </para>
        /// </remarks>
        /// <seealso cref="ImGearARTPageEnumerator" qualify="true">ImGearARTPageEnumerator</seealso>
        public ImGearARTPageEnumerator GetEnumerator()
        {
            // Page-level View right is required before enumeration starts.
            CheckAccess(ImGearARTAccessRights.View);
            return new ImGearARTPageEnumerator(this);
        }

        #region Apply transformation

        /// <overloads>
        /// <summary>
        /// Rotates the page by a specified amount.
        /// </summary>
        /// </overloads>
        /// ~
        ///
        /// <summary>
        /// Rotates the page by a specified amount.
        /// </summary>
        /// <param name="center">
        /// The rotation center to be used. The rotation center defines the
        /// center of rotation in page coordinates. That point will remain
        /// intact after the operation completes.
        /// </param>
        /// <param name="rotationValue">
        /// The amount of rotation specified by a value of the
        /// <see cref="ImGearRotationValues" qualify="true">ImGearRotationValues</see>
        /// enumeration.</param>
        /// <remarks>
        /// It is permissible to use any three values for a an angle other than
        /// <b>ImGearRotationValues.ROTATE_0</b>.
        /// </remarks>
        /// <seealso cref="Flip" qualify="true"><b>Flip</b> method</seealso>
        public void Rotate(ImGearPoint center, ImGearRotationValues rotationValue)
        {
            // Only the marks are moved; page Bounds and Orientation stay as they are.
            foreach(ImGearARTMark mark in this)
            {
                mark.Rotate(center, rotationValue);
            }
        }

        /// <overloads>
        /// <summary>
        /// Flips the page horizontally, vertically, or horizontally and vertically.
        /// </summary>
        /// </overloads>
        /// ~
        ///
        /// <summary>
        /// Flips the page horizontally, vertically, or horizontally and vertically.
        /// </summary>
        /// <param name="center">
        /// The flipping center to use. The flipping center defines the
        /// center of rotation in marks coordinates. That point will remain
        /// intact after the operation completes.
        /// </param>
        /// <param name="flipMode">
        /// A type of flipping specified by a member of the
        /// <see cref="ImGearFlipModes" qualify="true">ImGearFlipModes</see> enumeration.
        /// </param>
        /// <remarks>
        /// If the mark does not have one of the coordinate points (center, start,
        /// end, or corner), then the flipping operation results in no change to that
        /// mark.
        /// </remarks>
        /// <seealso cref="Rotate" qualify="true">Rotate</seealso>
        public void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            // Marks are flipped one by one; page Bounds and Orientation are not changed.
            foreach(ImGearARTMark mark in this)
            {
                mark.Flip(center, flipMode);
            }
        }

        #endregion // Apply transformation

        #region IEnumerable Members

        /// <summary>
        /// Both enumerable interfaces use the same enumerator type, so foreach over the page and ID
        /// enumeration visit marks the same way.
        /// </summary>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return new MarkIdEnumerator2(this);
        }
        #endregion

        #region IImGearARTMarkIDEnumerable Members

        IImGearARTMarkIDEnumerator IImGearARTMarkIDEnumerable.GetEnumerator()
        {
            return new MarkIdEnumerator2(this);
        }
        #endregion

        #region Mark Z-order

        /// <overloads>
        /// <summary>
        /// Brings a specified mark to the front.
        /// </summary>
        /// </overloads>
        ///
        /// ~
        ///
        /// <summary>
        /// Brings a specified mark to the front.
        /// </summary>
        /// <param name="mark">
        /// Th mark to be brought front.
        /// </param>
        public void MarkBringToFront(ImGearARTMark mark)
        {
            // Only the mark-level Edit check is done here, while the ID overload also checks
            // page-level Edit.
            CheckAccess(ImGearARTAccessRights.Edit, mark);
            MarkEntry ark = FindEntryForMark(mark);
            if (ark != null)
            {
                // Removing and re-appending makes the mark last in zOrderMarks, which is drawn
                // last and hit-tested first.
                zOrderMarks.Remove(ark);
                // Group membership and group order are not changed; only the drawing order moves.
                zOrderMarks.Add(ark);
                OnMarkZOrderChanged(new ImGearARTMarkEventArgs(ark.Mark));
            }
        }

        /// <summary>
        /// Brings a specified mark to the front.
        /// </summary>
        /// <param name="markId">
        /// The numeric identifier of the mark.
        /// </param>
        public void MarkBringToFront(int markId)
        {
            CheckAccess(ImGearARTAccessRights.Edit);
            // FindEntryById checks View on each entry it visits before the mark-level Edit check
            // is reached.
            MarkEntry ark = FindEntryById(markId);
            if (ark != null)
            {
                CheckAccess(ImGearARTAccessRights.Edit, ark.Mark);
                zOrderMarks.Remove(ark);
                zOrderMarks.Add(ark);
                OnMarkZOrderChanged(new ImGearARTMarkEventArgs(ark.Mark));
            }
        }

        /// <overloads>
        /// <summary>
        /// Sends a specified mark to the very back of all marks.
        /// </summary>
        /// </overloads>
        /// ~
        ///
        /// <summary>
        /// Sends a specified mark to the very back of all marks.
        /// </summary>
        /// <param name="mark">
        /// The mark to be brought to the back.
        /// </param>
        public void MarkSendToBack(ImGearARTMark mark)
        {
            CheckAccess(ImGearARTAccessRights.Edit);
            CheckAccess(ImGearARTAccessRights.Edit, mark);
            MarkEntry ark = FindEntryForMark(mark);
            if (ark != null)
            {
                // Inserting at index 0 puts the mark first in zOrderMarks, so it is drawn under
                // all others and hit-tested last.
                zOrderMarks.Remove(ark);
                zOrderMarks.Insert(0, ark);
                OnMarkZOrderChanged(new ImGearARTMarkEventArgs(ark.Mark));
            }
        }

        /// <summary>
        /// Sends a specified mark to the very back of all marks.
        /// </summary>
        /// <param name="markId">
        /// The numeric identifier of the mark to be brought to the back.
        /// </param>
        public void MarkSendToBack(int markId)
        {
            CheckAccess(ImGearARTAccessRights.Edit);
            MarkEntry ark = FindEntryById(markId);
            if (ark != null)
            {
                CheckAccess(ImGearARTAccessRights.Edit, ark.Mark);
                zOrderMarks.Remove(ark);
                zOrderMarks.Insert(0, ark);
                OnMarkZOrderChanged(new ImGearARTMarkEventArgs(ark.Mark));
            }
        }

        #endregion // Mark Z-order

        #region Memento support

        /// <summary>
        /// Serialises a whole page to the clipboard under two formats: the page bytes, and the mark
        /// count on its own so PasteCount can read it without deserialising. A null page, which the
        /// Build methods return when no mark matched, copies nothing and leaves the clipboard as it
        /// was.
        /// </summary>
        internal static void CopyMarksToClipboard(ImGearARTPage page)
        {
            if(page==null) 
                return;

            MemoryStream ms = new MemoryStream();
            PageSerializer.Write(page, ms);
            // The stream is wrapped so its full contents can be read back as one byte array.
            DataStream data = DataStream.FromStream(ms);

            // Seeking to the end makes Length cover everything written. The serialised page must
            // stay under 2 GB, because the length is narrowed to int.
            long initialPos = data.Seek(0, SeekMode.End);
            int length = ((int) data.Length);
            // Reading has to start from the beginning, after the writer has left the position at
            // the end.
            long endPos = data.Seek(0, SeekMode.Begin);

            // The clipboard receives a plain byte array, not the stream.
            byte[] bytes = (byte[]) data.ReadBytes(length);

            // Formats are registered by name; the same names must be used in
            // ReadMarksFromClipboard and PasteCount or pasted data is not found.
            DataFormats.Format markDataFormat = DataFormats.GetFormat(StringTable.ReadString(3900));
            DataFormats.Format pasteCountFormat = DataFormats.GetFormat(StringTable.ReadString(3919));

            DataObject data_obj = new DataObject();

            data_obj.SetData(markDataFormat.Name, bytes);
            // Read from the page being copied, so it matches the marks in the byte data.
            int count = page.MarkCount;
            data_obj.SetData(pasteCountFormat.Name, count);

            // Clipboard is not supported in thread sytem (Thread.STAThread) other 
            // than single thread appartment state
            try
            {
                // Clipboard access raises ThreadStateException when the calling thread is not in a
                // single-threaded apartment; it is reported as an ImGear error here.
                Clipboard.SetDataObject(data_obj);
            }
            catch (System.Threading.ThreadStateException)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANNOT_CLOSE_FILE, StringTable.ReadString(3940));
            }
        }

        /// <summary>
        /// Returns null when the clipboard holds no mark data in the expected format, and throws
        /// when the clipboard cannot be read at all.
        /// </summary>
        internal static ImGearARTPage ReadMarksFromClipboard()
        {   // creates new page, retrieves a page from the clipboard
            ImGearARTPage page = null;
            IDataObject iData = Clipboard.GetDataObject();
            if (iData == null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANNOT_CLOSE_FILE, StringTable.ReadString(3940));
            }

            DataFormats.Format markDataFormat = DataFormats.GetFormat(StringTable.ReadString(3900));
            DataFormats.Format pasteCountFormat = DataFormats.GetFormat(StringTable.ReadString(3919));

            // A clipboard object of another format yields null here, not an exception.
            byte[] bytes = (byte[]) iData.GetData(markDataFormat.Name);
            if (bytes != null)
            {
                // The buffer is wrapped read-only and not copied.
                MemoryStream ms = new MemoryStream(bytes, false);
                page = PageSerializer.Read(ms, 0);
            }

            return page;
        }


        /// <summary>
        /// Each mark keeps its coordinate type and group name, and its group is found by that name
        /// on the target. Pasted marks get fresh IDs, so they never clash with marks already on the
        /// target.
        /// </summary>
        internal static void AppendMarks(ImGearARTPage target, ImGearARTPage source)
        {   // pastes source into target
            foreach(ImGearARTGroup group in source.Groups)
            {
                foreach (MarkEntry mark in group.entries)
                {
                    // AddMark clones each mark and checks Create access on the target; a denial
                    // throws and leaves the marks added so far in place.
                    target.AddMark((ImGearARTMark)mark.Mark, mark.CoordinatesType, group.Name);
                }
            }
        }

        /// <summary>
        /// Copies the group into a new page under the same group name, and removes the group from
        /// its owner page afterwards if asked. Returns null for an empty group, even when the group
        /// was removed.
        /// </summary>
        internal static ImGearARTPage ExtractGroupToPage(ImGearARTGroup sourceGroup, bool removeGroup) 
        {
            ImGearARTPage data = sourceGroup.OwnerPage;

            ImGearARTPage group = new ImGearARTPage();

            for (int i = 0; i < sourceGroup.Count; i++)
            {
                MarkEntry tempMark = sourceGroup.GetEntry(i);
                // Copies are made before the group is removed, so the new page holds clones that
                // stay valid after the removal.
                group.AddMark(tempMark.Mark, tempMark.CoordinatesType, sourceGroup.Name);
            }

            if (removeGroup)
            {
                data.Groups.Remove(sourceGroup);
            }

            if (group.MarkCount <= 0)
                return null;
            else
                return group;
        }

        /// <summary>
        /// Builds a new page from the page's own mark objects; marks not found on source are
        /// skipped. With removeFromSource the originals are deleted afterwards, which gives a cut.
        /// </summary>
        internal static ImGearARTPage BuildPageFromMarks(ImGearARTPage source, ArrayList marks, bool removeFromSource) 
        {
            ImGearARTPage page = new ImGearARTPage();

            foreach (ImGearARTMark tempMark in marks)
            {
                // Initial value only; FindEntryByMark overwrites it when a match is found.
                string groupname = "";
                MarkEntry tempU = source.FindEntryByMark(tempMark, ref groupname);
                if (tempU != null)
                {
                    // AddMark clones, so the new page holds copies unaffected by the removal
                    // below.
                    page.AddMark(tempU.Mark, tempU.CoordinatesType, groupname);
                }
            }

            // Removal runs only after all copies are made. Each removal needs Delete access and
            // throws on denial, after the new page has already been filled.
            if (removeFromSource == true)
            {
                foreach (ImGearARTMark id in marks)
                {
                    source.MarkRemove(id);
                }
            }
            // null signals "nothing matched", which CopyMarksToClipboard treats as nothing to
            // copy.
            if (page.MarkCount <= 0)
                return null;
            else
                return page;
        }

        /// <summary>
        /// Same as BuildPageFromMarks, but looked up by ID; unknown IDs are skipped.
        /// </summary>
        internal static ImGearARTPage BuildPageFromIds(ImGearARTPage source, int[] markIds, bool removeFromSource) 
        {
            ImGearARTPage page = new ImGearARTPage();

            foreach (int id in markIds)
            {
                string groupname = "";
                // Only the matching entry is access-checked, so View-denied marks elsewhere on the
                // page do not stop the copy.
                MarkEntry tempU = source.FindMarkEntryById(id, ref groupname);
                if (tempU != null)
                {
                    page.AddMark(tempU.Mark, tempU.CoordinatesType, groupname);
                }
            }

            if (removeFromSource == true)
            {
                foreach (int id in markIds)
                {
                    // MarkRemove(int) skips IDs that are no longer present.
                    source.MarkRemove(id);
                }
            }
            if (page.MarkCount <= 0)
                return null;
            else
                return page;
        }

        /// <overloads>
        /// <summary>
        /// Copies a specified mark to the clipboard.
        /// </summary>
        /// </overloads>
        ///
        /// <summary>
        /// Copies a specified mark to the clipboard.
        /// </summary>
        /// <param name="mark">
        /// The ImGearARTMark object to copy.
        /// </param>
        public void MarkCopy(ImGearARTMark mark)
        {
            // View access is checked on the argument; a mark not on this page leads to a null page
            // and an unchanged clipboard.
            CheckAccess(ImGearARTAccessRights.View, mark);
            ArrayList marks = new ArrayList();
            marks.Add(mark);
            ImGearARTPage page = ImGearARTPage.BuildPageFromMarks(this, marks, false);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <summary>
        /// Copies a specified mark to the clipboard.
        /// </summary>
        /// <param name="markId">
        /// The id number of the mark to copy.
        /// </param>
        public void MarkCopy(int markId)
        {
            // No access check here; BuildPageFromIds checks View only on the matching mark.
            int[] ids = new int[1];
            ids[0] = markId;
            ImGearARTPage page = ImGearARTPage.BuildPageFromIds(this, ids, false);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <overloads>
        /// <summary>
        /// Cuts a specified mark to the clipboard.
        /// </summary>
        /// </overloads>
        ///
        /// <summary>
        /// Cuts a specified mark to the clipboard.
        /// </summary>
        /// <param name="mark">
        /// The ImGearARTMark object to cut.
        /// </param>
        public void MarkCut(ImGearARTMark mark)
        {
            // Delete access is checked for each removal inside BuildPageFromMarks, after the copy
            // page has been built.
            ArrayList marks = new ArrayList();
            marks.Add(mark);
            ImGearARTPage page = ImGearARTPage.BuildPageFromMarks(this, marks, true);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <summary>
        /// Cuts a specified mark to the clipboard.
        /// </summary>
        /// <param name="markId">
        /// The id number of the mark to cut.
        /// </param>
        public void MarkCut(int markId)
        {
            int[] ids = new int[1];
            ids[0] = markId;
            // Removal happens before the clipboard write, so if writing fails the mark is already
            // gone from the page.
            ImGearARTPage page = ImGearARTPage.BuildPageFromIds(this, ids, true);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <overloads>
        /// <summary>
        /// Copies specified marks to the clipboard.
        /// </summary>
        /// </overloads>
        ///
        /// <summary>
        /// Copies specified marks to the clipboard.
        /// </summary>
        /// <param name="marks">
        /// Copies specified marks to the clipboard.
        /// </param>
        public void CopyMarks(ArrayList marks)
        {
            // With no mark found the page is null and the clipboard is left unchanged.
            ImGearARTPage page = ImGearARTPage.BuildPageFromMarks(this, marks, false);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <summary>
        /// Copies specified marks to the clipboard.
        /// </summary>
        /// <param name="marksIds">
        /// The IDs of the marks to copy.
        /// </param>
        public void CopyMarks(int[] marksIds)
        {
            ImGearARTPage page = ImGearARTPage.BuildPageFromIds(this, marksIds, false);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <overloads>
        /// <summary>
        /// Cuts specified marks to the clipboard.
        /// </summary>
        /// </overloads>
        ///
        /// <summary>
        /// Cuts specified marks to the clipboard.
        /// </summary>
        /// <param name="marks">
        /// Cuts specified marks to the clipboard.
        /// </param>
        public void CutMarks(ArrayList marks)
        {
            // Marks are removed from this page before the clipboard write, so a clipboard error
            // leaves them deleted.
            ImGearARTPage page = ImGearARTPage.BuildPageFromMarks(this, marks, true);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <summary>
        /// Cuts specified marks to the clipboard.
        /// </summary>
        /// <param name="markIds">
        /// The IDs of the marks to cut.
        /// </param>
        public void CutMarks(int[] markIds)
        {
            ImGearARTPage page = ImGearARTPage.BuildPageFromIds(this, markIds, true);
            ImGearARTPage.CopyMarksToClipboard(page);
        }

        /// <summary>
        /// Paste marks from the clipboard.
        /// </summary>
        /// <remarks>
        /// Note that the marks will be pasted to ImGearARTPage that
        /// you are defining here.
        /// </remarks>
        public void PasteMarks()
        {
            // Null means no mark data on the clipboard, in which case nothing is pasted.
            ImGearARTPage data_obj = ImGearARTPage.ReadMarksFromClipboard();
            if (data_obj != null)
            {
                // Each pasted mark is cloned again and gets a new ID on this page, so pasting the
                // same data twice gives two independent sets of marks.
                ImGearARTPage.AppendMarks(this, data_obj);
            }
        }

        /// <summary>
        /// Gets the number of the copied mark.
        /// </summary>
        public int PasteCount
        {
            // Reads only the count format and does not deserialise the marks; returns 0 when the
            // count entry is absent.
            get
            {
                int count = 0;
                IDataObject iData = Clipboard.GetDataObject();
                if (iData != null)
                {
                    DataFormats.Format pasteCountFormat = DataFormats.GetFormat(StringTable.ReadString(3919));
                    object obj = iData.GetData(pasteCountFormat.Name);

                    if(obj != null)
                        count = (int) obj;
                    return count;
                }
                else
                {
                    // An unreadable clipboard is reported as an error, not as a count of 0.
                    ImGearException.ThrowError(ImGearErrorCodes.CANNOT_CLOSE_FILE, StringTable.ReadString(3940));
                }
                return count;
            }
        }

        #endregion // Memento support
        
        #region Events

        /// <overloads>
        /// <summary>
        /// Occurs when a new mark is added to the page.
        /// </summary>
        /// </overloads>
        ///
        /// <summary>
        /// Occurs when a new mark is added to the page.
        /// </summary>
        /// <remarks>
        /// After all attributes of a new mark were changed sequentially,
        /// the event occurs just once to notify about a new state of the page.
        /// </remarks>
        /// <seealso cref="MarkRemoved" qualify="false">MarkRemoved</seealso>
        /// <seealso cref="MarkZOrderChanged" qualify="false">MarkZOrderChanged</seealso>
        /// <seealso cref="MarkSelectionChanged" qualify="false">MarkSelectionChanged</seealso>
        /// <seealso cref="MarkChanged" qualify="false">MarkChanged</seealso>
        public event ImGearARTMarkEventHandler MarkAdded
        {
            // Lock-free subscribe: the combined delegate is stored only if the field still holds
            // the value it was built from; otherwise the loop retries with the newer value, so
            // concurrent subscriptions are not lost.
            add
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markAdded;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Combine(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markAdded, combined, old);
                } while (current != old);
            }
            // Same compare-and-swap retry as add. Removing a handler that is not subscribed leaves
            // the list unchanged and ends the loop on the first pass.
            remove
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markAdded;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Remove(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markAdded, combined, old);
                } while (current != old);
            }
        }

        /// <summary>
        /// Called when a MarkAdded event is fired.
        /// </summary>
        /// <seealso cref="MarkAdded" qualify="false">MarkAdded</seealso>
        protected void OnMarkAdded(ImGearARTMarkEventArgs e)
        {
            // The changed flag is set even when nobody is subscribed.
            marksChanged = true;
            // The field is read twice, so a handler removed on another thread between the test and
            // the call can still be invoked, and removing the last one can leave the second read
            // null.
            if (markAdded != null)
            {
                markAdded.Invoke(this, e);
            }
        }

        /// <summary>
        /// Lets other ART types raise the event without access to the protected method.
        /// </summary>
        internal void RaiseMarkAdded(ImGearARTMark mark)
        {
            this.OnMarkAdded(new ImGearARTMarkEventArgs(mark));
        }

        /// <overloads>
        /// <summary>
        /// Occurs when the z-order of a mark is changed.
        /// </summary>
        /// </overloads>
        ///
        /// <summary>
        /// Occurs when the z-order of a mark is changed.
        /// </summary>
        /// <remarks>
        /// After all attributes of a mark were changed sequentially, the event occurs
        /// just once to notify about a new state of the page.
        /// </remarks>
        /// <seealso cref="MarkAdded" qualify="false">MarkAdded</seealso>
        /// <seealso cref="MarkRemoved" qualify="false">MarkRemoved</seealso>
        /// <seealso cref="MarkSelectionChanged" qualify="false">MarkSelectionChanged</seealso>
        /// <seealso cref="MarkChanged" qualify="false">MarkChanged</seealso>
        public event ImGearARTMarkEventHandler MarkZOrderChanged
        {
            // Same compare-and-swap subscription as MarkAdded.
            add
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markZOrderChanged;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Combine(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markZOrderChanged, combined, old);
                } while (current != old);
            }
            remove
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markZOrderChanged;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Remove(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markZOrderChanged, combined, old);
                } while (current != old);
            }
        }

        /// <summary>
        /// Called when a MarkZOrderChanged event is fired.
        /// </summary>
        /// <seealso cref="MarkZOrderChanged" qualify="false">MarkZOrderChanged</seealso>
        protected void OnMarkZOrderChanged(ImGearARTMarkEventArgs e)
        {
            // Z-order changes count as mark changes for the marksChanged flag.
            marksChanged = true;
            if (markZOrderChanged != null)
            {
                markZOrderChanged.Invoke(this, e);
            }
        }

        internal void RaiseMarkZOrderChanged(ImGearARTMark mark)
        {
            this.OnMarkZOrderChanged(new ImGearARTMarkEventArgs(mark));
        }

        /// <summary>
        /// Occurs when a mark is removed from the page.
        /// </summary>
        /// <seealso cref="MarkAdded" qualify="false">MarkAdded</seealso>
        /// <seealso cref="MarkZOrderChanged" qualify="false">MarkZOrderChanged</seealso>
        /// <seealso cref="MarkSelectionChanged" qualify="false">MarkSelectionChanged</seealso>
        /// <seealso cref="MarkChanged" qualify="false">MarkChanged</seealso>
        public event ImGearARTMarkEventHandler MarkRemoved
        {
            // Same compare-and-swap subscription as MarkAdded.
            add
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markRemoved;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Combine(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markRemoved, combined, old);
                } while (current != old);
            }
            remove
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markRemoved;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Remove(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markRemoved, combined, old);
                } while (current != old);
            }
        }

        /// <summary>
        /// Called when a MarkRemoved event is fired.
        /// </summary>
        /// <seealso cref="MarkRemoved" qualify="false">MarkRemoved</seealso>
        protected void OnMarkRemoved(ImGearARTMarkEventArgs e)
        {
            marksChanged = true;
            if (markRemoved != null)
            {
                markRemoved.Invoke(this, e);
            }
        }

        /// <summary>
        /// MarkRemove does not raise this event; removal notifications come through this method
        /// from other ART types.
        /// </summary>
        internal void RaiseMarkRemoved(ImGearARTMark mark)
        {
            this.OnMarkRemoved(new ImGearARTMarkEventArgs(mark));
        }

        /// <summary>
        /// Occurs when a mark is (de-)selected.
        /// </summary>
        /// <seealso cref="MarkAdded" qualify="false">MarkAdded</seealso>
        /// <seealso cref="MarkRemoved" qualify="false">MarkRemoved</seealso>
        /// <seealso cref="MarkZOrderChanged" qualify="false">MarkZOrderChanged</seealso>
        /// <seealso cref="MarkChanged" qualify="false">MarkChanged</seealso>
        public event ImGearARTMarkEventHandler MarkSelectionChanged
        {
            // Same compare-and-swap subscription as MarkAdded.
            add
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markSelectionChanged;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Combine(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markSelectionChanged, combined, old);
                } while (current != old);
            }
            remove
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markSelectionChanged;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Remove(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markSelectionChanged, combined, old);
                } while (current != old);
            }
        }

        /// <summary>
        /// Called when a MarkSelectionChanged event is fired.
        /// </summary>
        /// <seealso cref="MarkSelectionChanged" qualify="false">MarkSelectionChanged</seealso>
        protected void OnMarkSelectionChanged(ImGearARTMarkEventArgs e)
        {
            // Selection changes also set marksChanged, so selecting marks makes the page report
            // itself as changed.
            marksChanged = true;
            if (markSelectionChanged != null)
            {
                markSelectionChanged.Invoke(this, e);
            }
        }

        internal void RaiseMarkSelectionChanged(ImGearARTMark mark)
        {
            this.OnMarkSelectionChanged(new ImGearARTMarkEventArgs(mark));
        }

        /// <summary>
        /// Occurs when one or more attributes of a mark object were modified.
        /// </summary>
        /// <remarks>
        /// After all attributes of a mark were changed sequentially,
        /// the event occurs twice: first with value <b>ImGearARTMarkState.STARTED</b> to
        /// notify about property check performance, and second time with
        /// value <b>ImGearARTMarkState.FINISHED</b> to notify about overall operation performance.
        /// </remarks>
        /// <seealso cref="MarkAdded" qualify="false">MarkAdded</seealso>
        /// <seealso cref="MarkRemoved" qualify="false">MarkRemoved</seealso>
        /// <seealso cref="MarkZOrderChanged" qualify="false">MarkZOrderChanged</seealso>
        /// <seealso cref="MarkChanged" qualify="false">MarkChanged</seealso>
        public event ImGearARTMarkEventHandler MarkChanged
        {
            // Same compare-and-swap subscription as MarkAdded.
            add
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markChanged;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Combine(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markChanged, combined, old);
                } while (current != old);
            }
            remove
            {
                ImGearARTMarkEventHandler old;
                ImGearARTMarkEventHandler current = this.markChanged;
                do
                {
                    old = current;
                    ImGearARTMarkEventHandler combined = (ImGearARTMarkEventHandler)System.Delegate.Remove(old, value);
                    current = System.Threading.Interlocked.CompareExchange(ref this.markChanged, combined, old);
                } while (current != old);
            }
        }

        /// <summary>
        /// Called when a MarkChanged event is fired.
        /// </summary>
        /// <seealso cref="MarkChanged" qualify="false">MarkChanged</seealso>
        protected void OnMarkChanged(ImGearARTMarkEventArgs e)
        {
            // Raised for every property and point change of any subscribed mark, so it can fire
            // many times during a single edit.
            marksChanged = true;
            if (markChanged != null)
            {
                markChanged.Invoke(this, e);
            }
        }

        #endregion

        /// <summary>
        /// With no controller every action is allowed; otherwise a denial throws with this page as
        /// both source and target.
        /// </summary>
        private void CheckAccess(ImGearARTAccessRights rights)
        {
            if(accessController != null)
            {
                if (!accessController.IsAccessAllowed(rights))
                {
                    throw new ImGearARTAccessDeniedException(rights, this, this);
                }
            }
        }

        /// <summary>
        /// Per-mark check made through the page controller, not the mark's own controller; the
        /// exception names the mark as the denied target.
        /// </summary>
        private void CheckAccess(ImGearARTAccessRights rights, ImGearARTMark mark)
        {
            if (accessController != null)
            {
                if (!accessController.IsAccessAllowed(rights, mark))
                {
                    throw new ImGearARTAccessDeniedException(rights, this, mark);
                }
            }
        }
    }
}
