/*
 * Implements mouse-driven editing of ART annotation marks on an ImageGear page view. It creates
 * marks with the toolbar's current tool, selects them by click or rubber band, moves them, resizes
 * them or drags their vertices, and edits text marks in place. MouseDown, MouseMove and MouseUp
 * form a state machine keyed on m_Action, which SetAction changes; most gestures end with
 * SetAction(NONE), which resets the device-space point list m_SelPoints, clears CurMark and
 * returns the toolbar to the select tool. SetCursor, which MouseMove calls while no button is
 * held, hit-tests handles and records the side, corner or vertex under the pointer in m_Resize and
 * m_ResizePointIdx, and MouseDown reads the cursor shape it leaves to choose between moving and
 * resizing. During a gesture m_CurrentAction holds a preview routine that the view's after-draw
 * event paints in device coordinates, while finished marks are built from the same points
 * converted to image coordinates by GetImagePoints.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms
{
    /// <summary>
    /// Gesture state lives in instance fields (m_Action, m_SelPoints, m_Resize, m_ResizePointIdx,
    /// CurMark) and is reset together by SetAction(NONE). The scroll re-entry flag bInOnScroll is
    /// the only static field whose value changes.
    /// </summary>
    sealed class ImGearARTEditProcessor : ImGearARTProcessor
    {

        /// <summary>
        /// Represents the current action.
        /// </summary>
        internal enum ImGearARTFormsAction
        {
            /// <summary>
            /// Idle state with no button gesture running. A MouseDown in this state picks the next
            /// state from the toolbar tool, the hit test and the cursor shape that SetCursor left.
            /// </summary>
            NONE,
            /// <summary>
            /// Rubber-band selection. It is set when a left click with the select tool misses every
            /// mark inside the interaction area, and MouseUp then selects the marks lying wholly
            /// inside the band.
            /// </summary>
            SELECT,
            /// <summary>
            /// Building a new mark with the toolbar's tool. Two-point tools finish on MouseUp.
            /// Polyline, polygon, curve and protractor tools stay in this state across clicks until
            /// a double click or a fourth collected point finishes them.
            /// </summary>
            CREATE,
            /// <summary>
            /// The left button went down on a mark with the move cursor, but the pointer has not
            /// moved yet. The first MouseMove turns this into MOVE; a MouseUp before that returns
            /// to NONE with nothing modified or reported.
            /// </summary>
            BEGIN_MOVE,
            /// <summary>
            /// Dragging every selected mark. This state is also entered right after a double click
            /// finishes a multi-point mark, so the release of that click runs the MOVE branch of
            /// MouseUp.
            /// </summary>
            MOVE,
            /// <summary>
            /// Dragging a side, corner or vertex of CurMark, as chosen earlier by SetCursor through
            /// m_Resize and m_ResizePointIdx. Leaving this state through SetAction(NONE) rewrites
            /// negative widths or heights via NormalizeCurrentItemRect.
            /// </summary>
            RESIZE
        }
        /// <summary>
        /// Represents the type of resize to perform.
        /// </summary>
        internal enum ImGearARTFormsResizeType
        {
            /// <summary>
            /// Sides and corners refer to the mark in image coordinates, after SetCursorRect has
            /// mapped the on-screen handle through the combined orientation. ResizeRect moves only
            /// the edges a value names and keeps the opposite edges fixed.
            /// </summary>
            W,
            E,
            N,
            S,
            NW,
            SW,
            NE,
            SE,
            /// <summary>
            /// Set by SetCursorPoint when the pointer is over a single vertex or a callout tip.
            /// ResizeRect has no case for it; vertex-style marks are dragged through ResizePoint
            /// and m_ResizePointIdx instead.
            /// </summary>
            POINT
        }

        /// <summary>
        /// Half-width, in image pixels, of every handle hit zone. The zone is converted to device
        /// coordinates before testing, so it scales with zoom: at 2x zoom a side strip spans 4
        /// image pixels, or 8 screen pixels.
        /// </summary>
        const int m_ClickPrecision = 2;
        /// <summary>
        /// Alpha of the preview color m_MarkColor, also passed to many of the mark constructors
        /// below.
        /// </summary>
        const int m_DefaultOpacity = 127;
        /// <summary>
        /// The font name, size and style below go to every text-type mark this class creates; the
        /// style is the enum's default value.
        /// </summary>
        const string m_DefaultFontName = "Arial";
        const float m_DefaultFontSize = 11.25f;
        const ImGearARTFontStyles m_DefaultFontStyle = default(ImGearARTFontStyles);

        /// <summary>
        /// Preview routine for the gesture in progress, called by PageView_AfterDrawEvent with the
        /// view's Graphics. Null means nothing is drawn over the page; only SetAction assigns it.
        /// </summary>
        ImageGear.Windows.Forms.ImGearPageView.AfterDraw m_CurrentAction = null;
        /// <summary>
        /// Gesture state read by all three mouse handlers. SetAction assigns it as its last step,
        /// after its own switch, so code inside that switch still sees the previous state.
        /// MouseMove also sets MOVE directly when a drag starts.
        /// </summary>
        ImGearARTFormsAction m_Action = ImGearARTFormsAction.NONE;
        /// <summary>
        /// Side or corner that a rectangle resize drags. It starts as W, the enum's first member,
        /// is reset to W by SetAction(NONE), and is overwritten by SetCursorRect or SetCursorPoint
        /// while the pointer hovers over a handle.
        /// </summary>
        ImGearARTFormsResizeType m_Resize = new ImGearARTFormsResizeType();
        /// <summary>
        /// Toolbar shown while a rich-text mark is edited in place. The CurMark setter hides it
        /// when that mark stops being current, and a new one is created each time rich-text editing
        /// begins.
        /// </summary>
        ImGearARTRTFToolBar m_RTFToolBar = null;
        /// <summary>
        /// Index of the dragged vertex: 0 or 1 for the start or end of a line, arrow or ruler; 0, 1
        /// or 2 for protractor start, head and end; the point index for polylines, polygons and
        /// curves; 0 for a text callout tip. -1 means the whole bounding box is being resized.
        /// </summary>
        int m_ResizePointIdx = -1;

        /// <summary>
        /// Outline color of the dotted rubber band drawn by DrawSelector.
        /// </summary>
        Color m_SelectorColor = Color.White;
        /// <summary>
        /// Fill colors of the text and rich-text creation previews; both previews also draw a black
        /// border over the fill.
        /// </summary>
        Color m_TextFillColor = Color.Gray;
        Color m_RichTextFillColor = Color.Gray;
        /// <summary>
        /// Half-transparent preview color for shapes being created, using the same alpha that new
        /// marks receive.
        /// </summary>
        Color m_MarkColor = Color.FromArgb(m_DefaultOpacity, Color.Gray);


        /// <summary>
        /// The current ART mark.
        /// </summary>
        ImGearARTMark CurMark
        {
            get
            {
                return m_CurMark;
            }
            // Any assignment, including null or the same mark, first ends in-place editing on the
            // outgoing mark if it is one of the text types tested below, and raises a TEXT_EDIT
            // modify notification for it, whether or not BeginEdit had been called. Because
            // SetAction(NONE), Complete, LoadARTMarkAttrsDialog and the cut and delete handlers
            // all assign CurMark, each of them closes an active edit.
            set
            {
                // The tests run against m_CurMark before it is replaced, so each cast and
                // notification refers to the outgoing mark. The tests are separate ifs, not an
                // else chain, so a mark that passes more than one is ended and reported once per
                // test it passes.
                if (m_CurMark is ImGearARTRichText)
                {
                    // The rich-text toolbar is hidden before EndEdit runs. The field itself is not
                    // cleared; MouseDown and MouseUp replace it whenever rich-text editing begins
                    // again.
                    if (m_RTFToolBar != null)
                        m_RTFToolBar.Hide();

                    ((ImGearARTRichText)CurMark).EndEdit(m_PageView);

                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage,
                            CurMark, ImGearARTModifyReason.TEXT_EDIT);
                }

                if (m_CurMark is ImGearARTText)
                {
                    ((ImGearARTText)CurMark).EndEdit(m_PageView);

                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage,
                            CurMark, ImGearARTModifyReason.TEXT_EDIT);
                }

                if (m_CurMark is ImGearARTTextCallout)
                {
                    ((ImGearARTTextCallout)CurMark).EndEdit(m_PageView);

                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage,
                            CurMark, ImGearARTModifyReason.TEXT_EDIT);
                }

                if (m_CurMark is ImGearARTTextFromFile)
                {
                    ((ImGearARTTextFromFile)CurMark).EndEdit(m_PageView);

                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage,
                            CurMark, ImGearARTModifyReason.TEXT_EDIT);
                }

                if (m_CurMark is ImGearARTTypedText)
                {
                    ((ImGearARTTypedText)CurMark).EndEdit(m_PageView);

                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage,
                            CurMark, ImGearARTModifyReason.TEXT_EDIT);
                }

                if (m_CurMark is ImGearARTTextStamp)
                {
                    ((ImGearARTTextStamp)CurMark).EndEdit(m_PageView);

                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage,
                            CurMark, ImGearARTModifyReason.TEXT_EDIT);
                }

                if (m_CurMark is ImGearARTNote)
                {
                    ((ImGearARTNote)CurMark).EndEdit(m_PageView);

                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage,
                            CurMark, ImGearARTModifyReason.TEXT_EDIT);
                }

                // The new value is stored only after every EndEdit call. A mark being assigned is
                // therefore never ended by its own assignment, and MouseUp depends on this when it
                // sets CurMark right after BeginEdit.
                m_CurMark = value;
            }
        }

        /// <summary>
        /// Re-applies encryption for one selected encryption mark after it has been created, moved
        /// or resized. It encrypts Page only if the mark's bounds intersect no other encryption
        /// mark whose Applied flag is set; otherwise it decrypts the mark. Non-encryption marks,
        /// unselected marks and a null Page return unchanged. Example: after a move, MouseUp
        /// decrypts overlapping selected marks A and B, then A is encrypted here, and B, now
        /// overlapping an applied A, is decrypted.
        /// </summary>
        void SmartEncrypt(ImGearARTMark Encryption, ImGearPage Page)
        {
            // If the mark isn't encryption we don't need to do anything
            if (Encryption.Type != ImGearARTMarkType.ENCRYPTION)
                return;

            // Make sure the mark is selected
            if (!m_ARTPage.MarkIsSelected(Encryption))
                return;

            // Make sure there is a page
            if (Page == null)
                return;

            // Keep track of whether there is overlapped encryption or not
            bool OverlappedEncryption = false;

            // Get a reference to the current encryption
            ImGearARTEncryption CurEncryption = (ImGearARTEncryption)Encryption;

            // Check if the selected encryption overlaps with any others that are encrypted
            foreach (ImGearARTMark Mark in m_ARTPage)
            {
                // Check if the current mark is encryption
                if (Mark.Type == ImGearARTMarkType.ENCRYPTION)
                {
                    // Get a reference to the mark
                    ImGearARTEncryption Other = (ImGearARTEncryption)Mark;

                    // Make sure it is not the current encryption and it is encrypted
                    if (Other != CurEncryption && Other.Applied)
                    {
                        // Check if the bounds intersect
                        if (Other.Bounds.Intersect(CurEncryption.Bounds))
                        {
                            // One applied overlap is enough to decide the outcome, so the scan
                            // stops at the first match.
                            OverlappedEncryption = true;
                            break;
                        }
                    }
                }
            }

            // If no overlap encrypt, else decrypt
            if (!OverlappedEncryption)
                CurEncryption.Encrypt(Page);
            else
                CurEncryption.Decrypt();
        }


        #region Utility Functions

        /// <summary>
        /// Returns the net orientation that SetCursorRect uses to map an on-screen handle back to a
        /// side of the mark. It combines the ART page orientation with the display orientation,
        /// then combines the result with the orientation of the view's page. The switches in
        /// SetCursorRect list eight resulting modes and leave m_Resize unchanged for any other
        /// value.
        /// </summary>
        ImGearOrientationModes GetCombinedOrientationMode()
        {
            // Combine the page and view orientations
            ImGearOrientation CombOrientation = ImGearOrientation.Combine(m_ARTPage.Orientation, m_PageView.Display.Orientation);

            // Get the view orientation
            IImGearOrientation ViewOrientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

            // With no page in the view, the third factor stays TOP_LEFT, so only the ART page and
            // display orientations count.
            if (m_PageView.Page != null)
                ViewOrientation = m_PageView.Page.Orientation;

            // Combine the view orientation into the combined orientation
            return ImGearOrientation.Combine(CombOrientation, ViewOrientation).Value;
        }

        // Sets the cursor if X,Y falls within a resize zone and returns true
        bool SetCursorRect(int X, int Y, ImGearRectangle Bounds)
        {
            // Create some points for the corners of the rectangle
            ImGearPoint[] Points = new ImGearPoint[16];
            // Builds a 4x4 grid in image coordinates from four x values (Left-2, Left+2, Right-2,
            // Right+2) and four y values (Top-2, Top+2, Bottom-2, Bottom+2), using a precision of
            // 2. Each neighbouring pair of values brackets one edge of the mark.
            Points[0].X = Bounds.Left - m_ClickPrecision;
            Points[0].Y = Bounds.Top - m_ClickPrecision;
            Points[1].X = Bounds.Left - m_ClickPrecision;
            Points[1].Y = Bounds.Top + m_ClickPrecision;
            Points[2].X = Bounds.Left - m_ClickPrecision;
            Points[2].Y = Bounds.Bottom - m_ClickPrecision;
            Points[3].X = Bounds.Left - m_ClickPrecision;
            Points[3].Y = Bounds.Bottom + m_ClickPrecision;
            Points[4].X = Bounds.Left + m_ClickPrecision;
            Points[4].Y = Bounds.Top - m_ClickPrecision;
            Points[5].X = Bounds.Left + m_ClickPrecision;
            Points[5].Y = Bounds.Top + m_ClickPrecision;
            Points[6].X = Bounds.Left + m_ClickPrecision;
            Points[6].Y = Bounds.Bottom - m_ClickPrecision;
            Points[7].X = Bounds.Left + m_ClickPrecision;
            Points[7].Y = Bounds.Bottom + m_ClickPrecision;
            Points[8].X = Bounds.Right - m_ClickPrecision;
            Points[8].Y = Bounds.Top - m_ClickPrecision;
            Points[9].X = Bounds.Right - m_ClickPrecision;
            Points[9].Y = Bounds.Top + m_ClickPrecision;
            Points[10].X = Bounds.Right - m_ClickPrecision;
            Points[10].Y = Bounds.Bottom - m_ClickPrecision;
            Points[11].X = Bounds.Right - m_ClickPrecision;
            Points[11].Y = Bounds.Bottom + m_ClickPrecision;
            Points[12].X = Bounds.Right + m_ClickPrecision;
            Points[12].Y = Bounds.Top - m_ClickPrecision;
            Points[13].X = Bounds.Right + m_ClickPrecision;
            Points[13].Y = Bounds.Top + m_ClickPrecision;
            Points[14].X = Bounds.Right + m_ClickPrecision;
            Points[14].Y = Bounds.Bottom - m_ClickPrecision;
            Points[15].X = Bounds.Right + m_ClickPrecision;
            Points[15].Y = Bounds.Bottom + m_ClickPrecision;

            // Convert the points
            m_ARTPage.ConvertCoordinates(m_PageView, m_PageView.Display, m_Graphics, ImGearCoordConvModes.IMAGE_TO_DEVICE, Points);

            // Sort the points
            IComparer PointcmptTW = new ImGearPointComparer();
            // After conversion to device space the grid is sorted by X, then Y. For the
            // axis-aligned orientations handled below, index 4c+r then holds screen column c (0
            // leftmost) and row r (0 topmost). Points[7] is column 1, row 3; Points[13] is column
            // 3, row 1; Points[8] is column 2, row 0; Points[2] is column 0, row 2. The tests read
            // strips: left is X in col0..col1, right is col2..col3, top is Y in row0..row1, bottom
            // is row2..row3.
            Array.Sort(Points, PointcmptTW);

            #region Northwest-Southeast

            // Check if the cursor is over the NW corner
            if ((X >= Points[0].X) && (X <= Points[7].X) && (Y >= Points[0].Y) && (Y <= Points[7].Y) && (X >= Points[0].X) && (X <= Points[13].X) && (Y >= Points[0].Y) && (Y <= Points[13].Y))
            {
                // The screen's top-left corner is mapped to the mark's own corner for the current
                // orientation. TOP_LEFT and LEFT_TOP keep NW, and BOTTOM_RIGHT and RIGHT_BOTTOM
                // turn it into SE. Corners are tested before sides because each corner zone also
                // lies inside two side strips and would otherwise be taken as a side.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    default:
                        break;
                }

                // The cursor shape follows the screen direction, not the mapped side. MouseDown
                // later treats any cursor other than SizeAll or Arrow as a request to resize.
                m_PageView.Cursor = Cursors.SizeNWSE;
                return true;
            }

            // Check if the cursor is over the SE corner
            if ((X >= Points[8].X) && (X <= Points[15].X) && (Y >= Points[8].Y) && (Y <= Points[15].Y) && (X >= Points[2].X) && (X <= Points[15].X) && (Y >= Points[2].Y) && (Y <= Points[15].Y))
            {
                // Screen bottom-right is the corner in the right and bottom strips. In every mode
                // it maps to the corner diagonally opposite the one chosen for the screen
                // top-left.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    default:
                        break;
                }
                m_PageView.Cursor = Cursors.SizeNWSE;
                return true;
            }

            #endregion

            #region Northeast-Southwest

            // Check if the cursor is over the SW corner
            if ((X >= Points[0].X) && (X <= Points[7].X) && (Y >= Points[0].Y) && (Y <= Points[7].Y) && (X >= Points[2].X) && (X <= Points[15].X) && (Y >= Points[2].Y) && (Y <= Points[15].Y))
            {
                // Screen bottom-left is the corner in the left and bottom strips. Example at 1:1
                // zoom with no rotation, bounds Left 100, Top 50, Right 200, Bottom 150: columns
                // are 98, 102, 198, 202 and rows 48, 52, 148, 152. A cursor at (100,150) is not in
                // the top strip (fails NW) and not in the right strip (fails SE), so it reaches
                // this test, which sets SW under TOP_LEFT.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    default:
                        break;
                }
                m_PageView.Cursor = Cursors.SizeNESW;
                return true;
            }

            // Check if the cursor is over the NE corner
            if ((X >= Points[8].X) && (X <= Points[15].X) && (Y >= Points[8].Y) && (Y <= Points[15].Y) && (X >= Points[0].X) && (X <= Points[13].X) && (Y >= Points[0].Y) && (Y <= Points[13].Y))
            {
                // Screen top-right is the last corner tested; it maps to the corner diagonally
                // opposite the one chosen for the screen bottom-left in the same mode.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.SW;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.NE;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.NW;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.SE;
                        break;
                    default:
                        break;
                }
                m_PageView.Cursor = Cursors.SizeNESW;
                return true;
            }

            #endregion

            #region West-East
            // Check if the cursor is over the W side
            if ((X >= Points[0].X) && (X <= Points[7].X) && (Y >= Points[0].Y) && (Y <= Points[7].Y))
            {
                // Sides are tested only after all four corners have failed, so a cursor reaching
                // here in the left strip lies between the top and bottom strips. Under TOP_LEFT
                // the screen's left edge is the mark's W side; under rotated modes it becomes N or
                // S, for example S for RIGHT_TOP.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    default:
                        break;
                }
                // SizeWE is kept even when the mapped side is N or S, because the pointer still
                // drags horizontally on screen.
                m_PageView.Cursor = Cursors.SizeWE;
                return true;
            }

            // Check if the cursor is over the E side
            if ((X >= Points[8].X) && (X <= Points[15].X) && (Y >= Points[8].Y) && (Y <= Points[15].Y))
            {
                // Right strip, which maps to the side opposite the one chosen for the left strip
                // in each mode.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    default:
                        break;
                }
                m_PageView.Cursor = Cursors.SizeWE;
                return true;
            }
            #endregion

            #region North-South
            // Check if the cursor is over the N side
            if ((X >= Points[0].X) && (X <= Points[13].X) && (Y >= Points[0].Y) && (Y <= Points[13].Y))
            {
                // Top strip with the corners already excluded. The X bounds span the full grid
                // width, from column 0 to column 3.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    default:
                        break;
                }
                m_PageView.Cursor = Cursors.SizeNS;
                return true;
            }

            // Check if the cursor is over the S side
            if ((X >= Points[2].X) && (X <= Points[15].X) && (Y >= Points[2].Y) && (Y <= Points[15].Y))
            {
                // Bottom strip; Points[2] supplies both the leftmost column and the first bottom
                // row.
                switch (GetCombinedOrientationMode())
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        m_Resize = ImGearARTFormsResizeType.E;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        m_Resize = ImGearARTFormsResizeType.W;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        m_Resize = ImGearARTFormsResizeType.S;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        m_Resize = ImGearARTFormsResizeType.N;
                        break;
                    default:
                        break;
                }
                m_PageView.Cursor = Cursors.SizeNS;
                return true;
            }
            #endregion

            // Outside every strip. The cursor stays as the caller left it (SetCursor sets SizeAll
            // first), and m_Resize keeps its previous value.
            return false;
        }

        // Sets the cursor if X,Y falls within a resize zone and returns true
        bool SetCursorPoint(int X, int Y, ImGearPoint Point)
        {
            // Create some endpoints for the corner of posible selected point
            ImGearPoint[] Points = new ImGearPoint[4];
            // Corners of a square 4 image pixels wide centred on Point, that is Point plus or
            // minus 2 on each axis. After conversion and sorting, Points[0] and Points[3] are the
            // opposite screen corners of the hit box.
            Points[0].X = Point.X - m_ClickPrecision;
            Points[0].Y = Point.Y - m_ClickPrecision;
            Points[1].X = Point.X - m_ClickPrecision;
            Points[1].Y = Point.Y + m_ClickPrecision;
            Points[2].X = Point.X + m_ClickPrecision;
            Points[2].Y = Point.Y - m_ClickPrecision;
            Points[3].X = Point.X + m_ClickPrecision;
            Points[3].Y = Point.Y + m_ClickPrecision;

            // Convert the points
            m_ARTPage.ConvertCoordinates(m_PageView, m_PageView.Display, m_Graphics, ImGearCoordConvModes.IMAGE_TO_DEVICE, Points);

            // Sort the points so the NW is at the 0 index and
            // the SE is at the 3 index
            IComparer PointcmptTW = new ImGearPointComparer();
            Array.Sort(Points, PointcmptTW);

            #region Point
            if ((X >= Points[0].X) && (X <= Points[3].X) && (Y >= Points[0].Y) && (Y <= Points[3].Y))
            {
                // A vertex hit always reports POINT and the hand cursor. The caller records which
                // vertex was hit in m_ResizePointIdx; for text marks it tests for the hand cursor
                // to tell a callout-tip hit from a box handle.
                m_Resize = ImGearARTFormsResizeType.POINT;
                m_PageView.Cursor = Cursors.Hand;
                return true;
            }
            #endregion

            // A miss changes neither the cursor nor m_Resize.
            return false;
        }

        // This function recalculates the X,Y,W,H values by applying the resizing
        void ResizeRect(ref int X, ref int Y, ref int Width, ref int Height)
        {
            // Convert the 2 selected points to image pixels
            ImGearPoint[] Points = GetImagePoints();

            // Only Points[1], the live pointer position converted to image pixels, is used. The
            // edges named by m_Resize move to it and the opposite edges stay put. POINT, or any
            // value not listed, leaves all four values unchanged.
            switch (m_Resize)
            {
                case ImGearARTFormsResizeType.W:
                    // Moving the left edge: the width shrinks by however far the edge moved right,
                    // so the right edge X+Width stays where it was. Example: X 10, Width 50 (right
                    // edge 60) and pointer at 20 give Width 40, X 20. Dragging past the right edge
                    // to 80 gives Width -20 and X 80; NormalizeCurrentItemRect later swaps such
                    // negative extents.
                    Width -= Points[1].X - X;
                    X = Points[1].X;
                    break;
                case ImGearARTFormsResizeType.E:
                    // This simplifies to Width = pointer X - X + 1, so the pointer's pixel becomes
                    // the last column inside the mark. Example: X 10 and pointer at 70 give Width
                    // 61; a pointer at 5, left of X, gives Width -4.
                    Width += Points[1].X - X - Width + 1;
                    break;
                case ImGearARTFormsResizeType.N:
                    // Same rule as W on the vertical axis: the bottom edge Y+Height stays fixed
                    // while the top edge follows the pointer.
                    Height -= Points[1].Y - Y;
                    Y = Points[1].Y;
                    break;
                case ImGearARTFormsResizeType.S:
                    // Height becomes pointer Y - Y + 1, making the pointer's row the last row of
                    // the mark.
                    Height += Points[1].Y - Y - Height + 1;
                    break;
                // Corner cases apply the two matching side formulas, one for each axis,
                // independently.
                case ImGearARTFormsResizeType.NW:
                    Height -= Points[1].Y - Y;
                    Y = Points[1].Y;
                    Width -= Points[1].X - X;
                    X = Points[1].X;
                    break;
                case ImGearARTFormsResizeType.NE:
                    Height -= Points[1].Y - Y;
                    Y = Points[1].Y;
                    Width += Points[1].X - X - Width + 1;
                    break;
                case ImGearARTFormsResizeType.SW:
                    Height += Points[1].Y - Y - Height + 1;
                    Width -= Points[1].X - X;
                    X = Points[1].X;
                    break;
                case ImGearARTFormsResizeType.SE:
                    Height += Points[1].Y - Y - Height + 1;
                    Width += Points[1].X - X - Width + 1;
                    break;
            }

            return;
        }

        // This function recalculates the X,Y values by applying the resizing
        ImGearPoint ResizePoint()
        {
            // Convert the 2 selected points to image pixels
            ImGearPoint[] Points = GetImagePoints();
            // The new image position of the dragged vertex or callout tip is the live pointer
            // converted to image pixels. The caller picks which point of CurMark receives it from
            // m_ResizePointIdx.
            return new ImGearPoint(Points[1].X, Points[1].Y);
        }
        #endregion

        #region Context Menu Functions

        /// <summary>
        /// Shows the property dialog for CurMark modally over the view; only an OK result raises an
        /// ATTRIBUTE_CHANGE notification. Both callers, the context menu and a double click on a
        /// non-text mark, set CurMark before this runs.
        /// </summary>
        void LoadARTMarkAttrsDialog(object sender, EventArgs e)
        {
            ImGearARTPropertyDialog MarkAttrs = new ImGearARTPropertyDialog(m_PageView, CurMark);

            // If we updated the mark attributes, we need to notify the next operation in the ART chain
            if (MarkAttrs.ShowDialog(m_PageView) == DialogResult.OK)
            {
                if (ToolBar.NotifyModifyMark != null)
                    ToolBar.NotifyModifyMark(m_ARTPage,
                        CurMark, ImGearARTModifyReason.ATTRIBUTE_CHANGE);
            }

            // The dialog is disposed once it closes. Clearing CurMark afterwards also ends any
            // in-place text edit through the property setter.
            MarkAttrs.Dispose();

            CurMark = null;
        }

        /// <summary>
        /// Cuts every selected mark, not only CurMark. The selection is first gathered into a list
        /// and handed to CutMarks in one call after the loop, so the page is not changed while it
        /// is being enumerated. Unlike DeleteSelectedMarks, this raises no delete notification.
        /// </summary>
        void CutSelectedMarks(object sender, EventArgs e)
        {
            ArrayList CutMarksList = new ArrayList();

            foreach (ImGearARTMark Mark in m_ARTPage)
            {
                if (m_ARTPage.MarkIsSelected(Mark))
                {
                    CutMarksList.Add(Mark);
                }
            }

            m_ARTPage.CutMarks(CutMarksList);

            // After the cut, no mark is current, so later handlers such as
            // BringToFrontSelectedMark have nothing to act on until a new click sets CurMark.
            CurMark = null;

            m_PageView.Update();
        }

        /// <summary>
        /// Copies every selected mark through CopyMarks; the selection and CurMark are left as they
        /// are.
        /// </summary>
        void CopySelectedMarks(object sender, EventArgs e)
        {
            ArrayList CopyMarks = new ArrayList();

            foreach (ImGearARTMark Mark in m_ARTPage)
                if (m_ARTPage.MarkIsSelected(Mark))
                    CopyMarks.Add(Mark);

            m_ARTPage.CopyMarks(CopyMarks);

            m_PageView.Update();
        }

        /// <summary>
        /// Deletes every selected mark. NotifyDeleteMark fires for each mark while it is still on
        /// the page, and all removals then happen in one RemoveMarks call after the enumeration has
        /// finished.
        /// </summary>
        void DeleteSelectedMarks(object sender, EventArgs e)
        {
            ArrayList DelMarks = new ArrayList();

            foreach (ImGearARTMark Mark in m_ARTPage)
            {
                if (m_ARTPage.MarkIsSelected(Mark))
                {
                    DelMarks.Add(Mark);
                    if (ToolBar.NotifyDeleteMark != null)
                        ToolBar.NotifyDeleteMark(m_ARTPage, Mark);
                }
            }

            m_ARTPage.RemoveMarks(DelMarks);

            CurMark = null;

            m_PageView.Update();
        }

        /// <summary>
        /// Acts on CurMark alone, not on the whole selection. The right click that opened the menu
        /// made the clicked mark current.
        /// </summary>
        void BringToFrontSelectedMark(object sender, EventArgs e)
        {
            m_ARTPage.MarkBringToFront(CurMark);

            m_PageView.Update();
        }

        /// <summary>
        /// Passes CurMark alone to MarkSendToBack, like BringToFrontSelectedMark does with
        /// MarkBringToFront.
        /// </summary>
        void SendToBackSelectedMark(object sender, EventArgs e)
        {
            m_ARTPage.MarkSendToBack(CurMark);

            m_PageView.Update();
        }

        #endregion

        /// <summary>
        /// Central state switch. Button matters only for CREATE, where it selects the preview
        /// routine; every other caller passes SELECT. NONE is the full reset used at the end of
        /// most gestures, on a right-click cancel, on scroll and at construction.
        /// </summary>
        void SetAction(ImGearARTFormsAction Action, ImGearARTMarkType Button)
        {
            // Setup the action
            switch (Action)
            {
                // No action
                case ImGearARTFormsAction.NONE:
                    //Resize current item rectangle if necessary before setting m_Action to NONE
                    if (m_Action == ImGearARTFormsAction.RESIZE)
                        NormalizeCurrentItemRect();
                    
                    // The normalization above must run before CurMark and m_ResizePointIdx are
                    // cleared below, because it reads both. It still sees the old state because
                    // m_Action is assigned only at the end of this method.
                    m_CurrentAction = null;
                    // A fresh point list replaces the old one. MouseMove overwrites its last
                    // element with each hover position and each click appends after it, so in a
                    // two-point gesture [0] sits at the last hover before the press and [1]
                    // follows the pointer.
                    m_SelPoints = new PointArray(m_interactionLimiter, 1);
                    CurMark = null;
                    m_Resize = ImGearARTFormsResizeType.W;
                    m_ResizePointIdx = -1;

                    // When a toolbar is attached, the tool reverts to SELECT, so after most
                    // gestures the next click selects rather than creating another mark. Focus
                    // moves to the select button only if the tool had to change, and then always
                    // goes back to the page view.
                    if (ToolBar != null)
                    {
                        if (ToolBar.Button != ImGearARTMarkType.SELECT)
                        {
                            ToolBar.Button = ImGearARTMarkType.SELECT;
                            ToolBar.btnSelect.Focus();
                        }

                        m_PageView.Focus();
                    }
                    break;

                // Just selecting
                case ImGearARTFormsAction.SELECT:
                    // The rubber band is the only preview for SELECT. DrawSelector skips drawing
                    // until the list holds two points.
                    m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawSelector);
                    break;

                // Go into move mode
                case ImGearARTFormsAction.BEGIN_MOVE:
                    // Moves draw no preview; MouseMove changes the selected marks directly.
                    m_CurrentAction = null;
                    break;

                // Moving
                case ImGearARTFormsAction.MOVE:
                    m_CurrentAction = null;
                    break;

                // Create what we done selected
                case ImGearARTFormsAction.CREATE:
                    // Each tool gets a preview matching its outline. Box-shaped tools get a filled
                    // or hollow rectangle, ellipse tools an ellipse, and line, arrow and ruler a
                    // straight line. Multi-point tools get the polyline, polygon or curve through
                    // all collected points.
                    switch (Button)
                    {
                        // Other Tools
                        case ImGearARTMarkType.AUDIO:
                        case ImGearARTMarkType.BUTTON:
                        case ImGearARTMarkType.IMAGE:
                        case ImGearARTMarkType.IMAGE_EMBEDDED:
                        case ImGearARTMarkType.IMAGE_REFERENCE:
                        case ImGearARTMarkType.ENCRYPTION:
                        case ImGearARTMarkType.HOTSPOT:
                        case ImGearARTMarkType.RECTANGLE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledRect);
                            break;
                        case ImGearARTMarkType.FILLED_RECTANGLE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledRect);
                            break;
                        case ImGearARTMarkType.HOLLOW_RECTANGLE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawHollowRect);
                            break;
                        case ImGearARTMarkType.HIGHLIGHTER:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledRect);
                            break;
                        case ImGearARTMarkType.REDACTION:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledRect);
                            break;
                        case ImGearARTMarkType.ELLIPSE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledEllipse);
                            break;
                        case ImGearARTMarkType.FILLED_ELLIPSE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledEllipse);
                            break;
                        case ImGearARTMarkType.HOLLOW_ELLIPSE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawHollowEllipse);
                            break;
                        case ImGearARTMarkType.LINE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawLine);
                            break;
                        case ImGearARTMarkType.ARROW:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawLine);
                            break;
                        case ImGearARTMarkType.RULER:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawLine);
                            break;
                        case ImGearARTMarkType.PROTRACTOR:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawPolyline);
                            break;
                        case ImGearARTMarkType.POLYLINE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawPolyline);
                            break;
                        case ImGearARTMarkType.FREEHAND_LINE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawPolyline);
                            break;
                        case ImGearARTMarkType.FILLED_POLYGON:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledPolygon);
                            break;
                        case ImGearARTMarkType.POLYGON:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledPolygon);
                            break;
                        case ImGearARTMarkType.HOLLOW_POLYGON:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawHollowPolygon);
                            break;
                        case ImGearARTMarkType.RICH_TEXT:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawRichText);
                            break;
                        case ImGearARTMarkType.TEXT:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawText);
                            break;
                        case ImGearARTMarkType.CALLOUT:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawHollowText);
                            break;
                        case ImGearARTMarkType.ATTACH_A_NOTE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawText);
                            break;
                        case ImGearARTMarkType.TEXT_FROM_FILE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawHollowText);
                            break;
                        case ImGearARTMarkType.TEXT_STAMP:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawHollowText);
                            break;
                        case ImGearARTMarkType.TYPED_TEXT:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawHollowText);
                            break;
                        case ImGearARTMarkType.PIN_UP_TEXT:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawFilledRect);
                            break;
                        case ImGearARTMarkType.POINT:
                            // A point mark has no extent to preview, so nothing is drawn while the
                            // button is down.
                            m_CurrentAction = null;
                            break;
                        case ImGearARTMarkType.CURVE:
                            m_CurrentAction = new ImageGear.Windows.Forms.ImGearPageView.AfterDraw(DrawCurve);
                            break;
                        // A tool not listed keeps whichever preview was set before.
                        default:
                            break;
                    }
                    break;
            }

            // Set the action
            m_Action = Action;
        }

        // Makes sure the current mark has a positive width and height
        void NormalizeCurrentItemRect()
        {
            // Called only from SetAction(NONE) after a RESIZE, when ResizeRect may have left a
            // negative Width or Height, for example Width -4 after the E handle of a mark at X 10
            // was dragged to 5. Swapping the opposite edges gives a rectangle with the same extent
            // and positive size.
            ImGearRectangle Bounds = CurMark.Bounds;

            if (Bounds.Width < 0)
            {
                int Right = Bounds.Right;
                Bounds.Right = Bounds.Left;
                Bounds.Left = Right;
            }

            if (Bounds.Height < 0)
            {
                int Top = Bounds.Top;
                Bounds.Top = Bounds.Bottom;
                Bounds.Bottom = Top;
            }

            // Bounds is written back through each type's own X, Y, Width and Height properties, so
            // a new resizable mark type needs a case here as well as in SetCursor and MouseMove.
            // Line, arrow, ruler, protractor, polygon and curve marks are not touched.
            switch (CurMark.Type)
            {
                case ImGearARTMarkType.AUDIO:
                    {
                        ImGearARTAudio Audio = (ImGearARTAudio)CurMark;
                        Audio.X = Bounds.Left;
                        Audio.Y = Bounds.Top;
                        Audio.Width = Bounds.Width;
                        Audio.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.BUTTON:
                    {
                        ImGearARTButton Button = (ImGearARTButton)CurMark;
                        Button.X = Bounds.Left;
                        Button.Y = Bounds.Top;
                        Button.Width = Bounds.Width;
                        Button.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.IMAGE:
                    {
                        ImGearARTImage Image = (ImGearARTImage)CurMark;
                        Image.X = Bounds.Left;
                        Image.Y = Bounds.Top;
                        Image.Width = Bounds.Width;
                        Image.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.IMAGE_EMBEDDED:
                    {
                        ImGearARTImageEmb Image = (ImGearARTImageEmb)CurMark;
                        Image.X = Bounds.Left;
                        Image.Y = Bounds.Top;
                        Image.Width = Bounds.Width;
                        Image.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.IMAGE_REFERENCE:
                    {
                        ImGearARTImageRef Image = (ImGearARTImageRef)CurMark;
                        Image.X = Bounds.Left;
                        Image.Y = Bounds.Top;
                        Image.Width = Bounds.Width;
                        Image.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.ENCRYPTION:
                    {
                        ImGearARTEncryption Encryption = (ImGearARTEncryption)CurMark;
                        Encryption.X = Bounds.Left;
                        Encryption.Y = Bounds.Top;
                        Encryption.Width = Bounds.Width;
                        Encryption.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.HOTSPOT:
                    {
                        ImGearARTHotSpot Spot = (ImGearARTHotSpot)CurMark;
                        Spot.X = Bounds.Left;
                        Spot.Y = Bounds.Top;
                        Spot.Width = Bounds.Width;
                        Spot.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.RECTANGLE:
                    {
                        ImGearARTRectangle Rect = (ImGearARTRectangle)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.FILLED_RECTANGLE:
                    {
                        ImGearARTFilledRectangle Rect = (ImGearARTFilledRectangle)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.HOLLOW_RECTANGLE:
                    {
                        ImGearARTHollowRectangle Rect = (ImGearARTHollowRectangle)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.HIGHLIGHTER:
                    {
                        ImGearARTHighlighter Rect = (ImGearARTHighlighter)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.REDACTION:
                    {
                        ImGearARTRedaction Rect = (ImGearARTRedaction)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.ELLIPSE:
                    {
                        ImGearARTEllipse Rect = (ImGearARTEllipse)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.FILLED_ELLIPSE:
                    {
                        ImGearARTFilledEllipse Rect = (ImGearARTFilledEllipse)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.HOLLOW_ELLIPSE:
                    {
                        ImGearARTHollowEllipse Rect = (ImGearARTHollowEllipse)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.RICH_TEXT:
                    {
                        ImGearARTRichText Rect = (ImGearARTRichText)CurMark;
                        Rect.X = Bounds.Left;
                        Rect.Y = Bounds.Top;
                        Rect.Width = Bounds.Width;
                        Rect.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.TEXT:
                    {
                        ImGearARTText Text = (ImGearARTText)CurMark;
                        // TEXT and CALLOUT marks are rewritten only when their box was resized.
                        // When m_ResizePointIdx is 0, the drag moved the callout tip and the box
                        // stays as it was.
                        if (m_ResizePointIdx == -1)
                        {
                            Text.X = Bounds.Left;
                            Text.Y = Bounds.Top;
                            Text.Width = Bounds.Width;
                            Text.Height = Bounds.Height;
                        }
                    }
                    break;

                case ImGearARTMarkType.CALLOUT:
                    {
                        ImGearARTTextCallout Text = (ImGearARTTextCallout)CurMark;
                        if (m_ResizePointIdx == -1)
                        {
                            Text.X = Bounds.Left;
                            Text.Y = Bounds.Top;
                            Text.Width = Bounds.Width;
                            Text.Height = Bounds.Height;
                        }
                    }
                    break;

                case ImGearARTMarkType.ATTACH_A_NOTE:
                    {
                        ImGearARTNote Note = (ImGearARTNote)CurMark;
                        Note.X = Bounds.Left;
                        Note.Y = Bounds.Top;
                        Note.Width = Bounds.Width;
                        Note.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.TEXT_FROM_FILE:
                    {
                        ImGearARTTextFromFile TffNote = (ImGearARTTextFromFile)CurMark;
                        TffNote.X = Bounds.Left;
                        TffNote.Y = Bounds.Top;
                        TffNote.Width = Bounds.Width;
                        TffNote.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.TEXT_STAMP:
                    {
                        ImGearARTTextStamp Stamp = (ImGearARTTextStamp)CurMark;
                        Stamp.X = Bounds.Left;
                        Stamp.Y = Bounds.Top;
                        Stamp.Width = Bounds.Width;
                        Stamp.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.TYPED_TEXT:
                    {
                        ImGearARTTypedText Text = (ImGearARTTypedText)CurMark;
                        Text.X = Bounds.Left;
                        Text.Y = Bounds.Top;
                        Text.Width = Bounds.Width;
                        Text.Height = Bounds.Height;
                    }
                    break;

                case ImGearARTMarkType.PIN_UP_TEXT:
                    {
                        ImGearARTPinUpText Text = (ImGearARTPinUpText)CurMark;
                        Text.X = Bounds.Left;
                        Text.Y = Bounds.Top;
                        Text.Width = Bounds.Width;
                        Text.Height = Bounds.Height;
                    }
                    break;

                default:
                    break;
            }
        }

        // Converts the selected view points to image points
        ImGearPoint[] GetImagePoints()
        {
            // Copies the device-space points into a new array and converts that copy from device
            // to image coordinates using the current view, display and graphics. m_SelPoints
            // itself stays in device coordinates for the previews.
            ImGearPoint[] Points = new ImGearPoint[m_SelPoints.Length];

            for (int idx = 0; idx < m_SelPoints.Length; idx++)
            {
                Points[idx].X = m_SelPoints[idx].X;
                Points[idx].Y = m_SelPoints[idx].Y;
            }

            m_ARTPage.ConvertCoordinates(m_PageView, m_PageView.Display, m_Graphics, ImGearCoordConvModes.DEVICE_TO_IMAGE, Points);

            return Points;
        }

        #region Drawing Functions

        /// <summary>
        /// Preview for SELECT: a dotted outline of the band between the anchor point and the
        /// pointer.
        /// </summary>
        void DrawSelector(Graphics gr)
        {
            // With a single point there is no band to draw yet.
            if (m_SelPoints.Length > 1)
            {
                Pen SelectorPen = new Pen(m_SelectorColor);
                SelectorPen.DashStyle = DashStyle.Dot;
                gr.DrawRectangle(SelectorPen,
                    Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                    Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                    Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                    Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
            }
        }

        /// <summary>
        /// The box previews normalize the two points with Min and Abs, so dragging in any direction
        /// works, and the +1 makes the box include both end pixels. Example: points (50,40) and
        /// (20,10) draw at (20,10) with a size of 31 by 31.
        /// </summary>
        void DrawHollowRect(Graphics gr)
        {
            Pen MarkPen = new Pen(m_MarkColor);
            gr.DrawRectangle(MarkPen,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
        }

        /// <summary>
        /// Filled version of the same normalized box, used by most box-shaped tools, including
        /// highlighter, redaction and pin-up text.
        /// </summary>
        void DrawFilledRect(Graphics gr)
        {
            SolidBrush MarkBrush = new SolidBrush(m_MarkColor);
            gr.FillRectangle(MarkBrush,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
        }

        /// <summary>
        /// The ellipse previews are inscribed in the same normalized box as the rectangle previews.
        /// </summary>
        void DrawHollowEllipse(Graphics gr)
        {
            Pen MarkPen = new Pen(m_MarkColor);
            gr.DrawEllipse(MarkPen,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
        }

        /// <summary>
        /// Filled ellipse, used for both the ellipse and filled-ellipse tools.
        /// </summary>
        void DrawFilledEllipse(Graphics gr)
        {
            SolidBrush MarkBrush = new SolidBrush(m_MarkColor);
            gr.FillEllipse(MarkBrush,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
        }

        /// <summary>
        /// Straight line from the first point to the second, for the line, arrow and ruler tools;
        /// any further points are ignored.
        /// </summary>
        void DrawLine(Graphics gr)
        {
            Pen MarkPen = new Pen(m_MarkColor);
            gr.DrawLine(MarkPen, m_SelPoints[0].X, m_SelPoints[0].Y, m_SelPoints[1].X, m_SelPoints[1].Y);
        }

        /// <summary>
        /// Until a third vertex exists the list holds two points, which enclose no area to fill, so
        /// a line is drawn instead.
        /// </summary>
        void DrawFilledPolygon(Graphics gr)
        {
            // With only two points draw a line
            if (m_SelPoints.Length == 2)
            {
                Pen MarkPen = new Pen(m_MarkColor);
                gr.DrawLine(MarkPen, m_SelPoints[0].X, m_SelPoints[0].Y, m_SelPoints[1].X, m_SelPoints[1].Y);
                return;
            }

            SolidBrush MarkBrush = new SolidBrush(m_MarkColor);
            gr.FillPolygon(MarkBrush, m_SelPoints.ToArray());
        }

        /// <summary>
        /// Outline-only counterpart of DrawFilledPolygon, with the same two-point fallback to a
        /// line.
        /// </summary>
        void DrawHollowPolygon(Graphics gr)
        {
            Pen MarkPen = new Pen(m_MarkColor);

            // With only two points draw a line
            if (m_SelPoints.Length == 2)
            {
                gr.DrawLine(MarkPen, m_SelPoints[0].X, m_SelPoints[0].Y, m_SelPoints[1].X, m_SelPoints[1].Y);
                return;
            }

            gr.DrawPolygon(MarkPen, m_SelPoints.ToArray());
        }

        /// <summary>
        /// Connected lines through every point, including the trailing one that follows the
        /// pointer, for the polyline, protractor and freehand tools.
        /// </summary>
        void DrawPolyline(Graphics gr)
        {
            Pen MarkPen = new Pen(m_MarkColor);
            gr.DrawLines(MarkPen, m_SelPoints.ToArray());
        }

        /// <summary>
        /// Curve through every collected point via Graphics.DrawCurve, for the curve tool.
        /// </summary>
        void DrawCurve(Graphics gr)
        {
            Pen MarkPen = new Pen(m_MarkColor);
            gr.DrawCurve(MarkPen, m_SelPoints.ToArray());
        }

        /// <summary>
        /// Text and note tools preview a solid box with a black border. The border is drawn after
        /// the fill so the fill does not cover it.
        /// </summary>
        void DrawText(Graphics gr)
        {
            SolidBrush FillBrush = new SolidBrush(m_TextFillColor);
            gr.FillRectangle(FillBrush,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);

            Pen BorderPen = new Pen(Color.Black);
            gr.DrawRectangle(BorderPen,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
        }

        /// <summary>
        /// Same layout as DrawText, using the rich-text fill color.
        /// </summary>
        void DrawRichText(Graphics gr)
        {
            SolidBrush FillBrush = new SolidBrush(m_RichTextFillColor);
            gr.FillRectangle(FillBrush,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);

            Pen BorderPen = new Pen(Color.Black);
            gr.DrawRectangle(BorderPen,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
        }

        /// <summary>
        /// Outline-only preview in the mark color for the callout, text-from-file, text-stamp and
        /// typed-text tools.
        /// </summary>
        void DrawHollowText(Graphics gr)
        {
            Pen MarkPen = new Pen(m_MarkColor);
            gr.DrawRectangle(MarkPen,
                Math.Min(m_SelPoints[0].X, m_SelPoints[1].X),
                Math.Min(m_SelPoints[0].Y, m_SelPoints[1].Y),
                Math.Abs(m_SelPoints[1].X - m_SelPoints[0].X) + 1,
                Math.Abs(m_SelPoints[1].Y - m_SelPoints[0].Y) + 1);
        }

        /// <summary>
        /// Runs after each page-view paint and lays the current preview over the page, drawing
        /// directly from the device-space points. Nothing is drawn while no preview routine is set.
        /// </summary>
        void PageView_AfterDrawEvent(object sender, ImGearAfterDrawEventArgs e)
        {
            if (m_CurrentAction != null)
                m_CurrentAction(e.graphics);
        }

        #endregion

        /// <summary>
        /// Hooks the preview painter to the view, then puts the processor into its reset state so
        /// that m_SelPoints and the other gesture fields are initialized before the first mouse
        /// event.
        /// </summary>
        public ImGearARTEditProcessor(ImGearPageView PageView, ImGearARTPage Page)
            : base(PageView, Page)
        {
            PageView.AfterDrawEvent += new EventHandler<ImGearAfterDrawEventArgs>(PageView_AfterDrawEvent);
            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
        }


        /// <summary>
        /// Chooses the cursor for a pointer position and, for the select tool, records the handle
        /// under it in m_Resize and m_ResizePointIdx. MouseDown reads only the resulting cursor, so
        /// a resize can start only where this ran for the last position before the press. Every
        /// non-select tool shows a cross.
        /// </summary>
        public override void SetCursor(int X, int Y)
        {
            int HitTestResult;

            switch (ToolBar.Button)
            {
                case ImGearARTMarkType.SELECT:
                    #region determine type
                    {
                        // HitTest returns the index of the mark under the point, or a negative
                        // value when the point misses every mark.
                        HitTestResult = HitTest(X, Y);
                        if (HitTestResult < 0)
                        {
                            m_PageView.Cursor = Cursors.Arrow;
                            break;
                        }

                        // Handles are offered only on selected marks. For a mark that is hit but
                        // not selected, no branch runs and the cursor keeps its previous shape.
                        if (m_ARTPage.MarkIsSelected(HitTestResult) == true)
                        {
                            // SizeAll is set first as the fallback. SetCursorRect and
                            // SetCursorPoint change it only when the pointer is on a handle, so
                            // anywhere else on a selected mark means move.
                            m_PageView.Cursor = Cursors.SizeAll;
                            ImGearARTMark Mark = m_ARTPage.MarkGet(HitTestResult);
                            switch (Mark.Type)
                            {
                                case ImGearARTMarkType.AUDIO:
                                case ImGearARTMarkType.BUTTON:
                                case ImGearARTMarkType.IMAGE:
                                case ImGearARTMarkType.IMAGE_EMBEDDED:
                                case ImGearARTMarkType.IMAGE_REFERENCE:
                                case ImGearARTMarkType.ENCRYPTION:
                                case ImGearARTMarkType.HOTSPOT:
                                case ImGearARTMarkType.RECTANGLE:
                                case ImGearARTMarkType.FILLED_RECTANGLE:
                                case ImGearARTMarkType.HOLLOW_RECTANGLE:
                                case ImGearARTMarkType.HIGHLIGHTER:
                                case ImGearARTMarkType.REDACTION:
                                case ImGearARTMarkType.ELLIPSE:
                                case ImGearARTMarkType.FILLED_ELLIPSE:
                                case ImGearARTMarkType.HOLLOW_ELLIPSE:
                                case ImGearARTMarkType.RICH_TEXT:
                                    // Box-shaped marks are resized through their four side and
                                    // four corner handles; m_ResizePointIdx is not touched here.
                                    SetCursorRect(X, Y, Mark.Bounds);
                                    break;
                                case ImGearARTMarkType.LINE:
                                    {
                                        ImGearARTLine Line = (ImGearARTLine)Mark;
                                        // Both ends are tested in turn. When they lie within each
                                        // other's hit box, the end point is tested last and wins
                                        // with index 1.
                                        if (SetCursorPoint(X, Y, Line.StartPoint))
                                            m_ResizePointIdx = 0;
                                        if (SetCursorPoint(X, Y, Line.EndPoint))
                                            m_ResizePointIdx = 1;
                                    }
                                    break;
                                case ImGearARTMarkType.ARROW:
                                    {
                                        ImGearARTArrow Arrow = (ImGearARTArrow)Mark;
                                        if (SetCursorPoint(X, Y, Arrow.StartPoint))
                                            m_ResizePointIdx = 0;
                                        if (SetCursorPoint(X, Y, Arrow.EndPoint))
                                            m_ResizePointIdx = 1;
                                    }
                                    break;
                                case ImGearARTMarkType.RULER:
                                    {
                                        ImGearARTRuler Ruler = (ImGearARTRuler)Mark;
                                        if (SetCursorPoint(X, Y, Ruler.StartPoint))
                                            m_ResizePointIdx = 0;
                                        if (SetCursorPoint(X, Y, Ruler.EndPoint))
                                            m_ResizePointIdx = 1;
                                    }
                                    break;
                                case ImGearARTMarkType.PROTRACTOR:
                                    {
                                        ImGearARTProtractor Protractor = (ImGearARTProtractor)Mark;
                                        // Three handles are tested in the order start, head, end;
                                        // a later hit overrides an earlier one.
                                        if (SetCursorPoint(X, Y, Protractor.StartPoint))
                                            m_ResizePointIdx = 0;
                                        if (SetCursorPoint(X, Y, Protractor.HeadPoint))
                                            m_ResizePointIdx = 1;
                                        if (SetCursorPoint(X, Y, Protractor.EndPoint))
                                            m_ResizePointIdx = 2;
                                    }
                                    break;
                                case ImGearARTMarkType.POLYLINE:
                                    {
                                        ImGearARTPolyline Polyline = (ImGearARTPolyline)Mark;
                                        // The loop stops at the first vertex hit, so among
                                        // overlapping vertices the lowest index is the one
                                        // dragged.
                                        for (int idx = 0; idx < Polyline.NumberOfPoints; idx++)
                                        {
                                            if (SetCursorPoint(X, Y, Polyline.GetPoint(idx)))
                                            {
                                                m_ResizePointIdx = idx;
                                                break;
                                            }
                                        }
                                    }
                                    break;
                                case ImGearARTMarkType.POLYGON:
                                    {
                                        ImGearARTPolygon Polygon = (ImGearARTPolygon)Mark;
                                        for (int idx = 0; idx < Polygon.NumberOfPoints; idx++)
                                        {
                                            if (SetCursorPoint(X, Y, Polygon.GetPoint(idx)))
                                            {
                                                m_ResizePointIdx = idx;
                                                break;
                                            }
                                        }
                                    }
                                    break;
                                case ImGearARTMarkType.FILLED_POLYGON:
                                    {
                                        ImGearARTFilledPolygon Polygon = (ImGearARTFilledPolygon)Mark;
                                        for (int idx = 0; idx < Polygon.NumberOfPoints; idx++)
                                        {
                                            if (SetCursorPoint(X, Y, Polygon.GetPoint(idx)))
                                            {
                                                m_ResizePointIdx = idx;
                                                break;
                                            }
                                        }
                                    }
                                    break;
                                case ImGearARTMarkType.HOLLOW_POLYGON:
                                    {
                                        ImGearARTHollowPolygon Polygon = (ImGearARTHollowPolygon)Mark;
                                        for (int idx = 0; idx < Polygon.NumberOfPoints; idx++)
                                        {
                                            if (SetCursorPoint(X, Y, Polygon.GetPoint(idx)))
                                            {
                                                m_ResizePointIdx = idx;
                                                break;
                                            }
                                        }
                                    }
                                    break;
                                case ImGearARTMarkType.TEXT:
                                    {
                                        ImGearARTText Text = (ImGearARTText)Mark;
                                        // Box handles are tested first, then the callout tip. The
                                        // tip wins when both hit because it sets the hand cursor
                                        // last. The tip is stored relative to the text origin, so
                                        // its image position is X plus Callout.X and Y plus
                                        // Callout.Y.
                                        SetCursorRect(X, Y, Mark.Bounds);
                                        if (Text.Callout != null)
                                        {
                                            SetCursorPoint(X, Y, new ImGearPoint(Text.X + Text.Callout.X, Text.Y + Text.Callout.Y));
                                            // The cursor shape is the only signal of a tip hit,
                                            // since SetCursorPoint's return value is ignored here.
                                            // Any cursor other than the hand means the box, index
                                            // -1.
                                            if (m_PageView.Cursor == Cursors.Hand)
                                                m_ResizePointIdx = 0;
                                            else
                                                m_ResizePointIdx = -1;
                                        }
                                    }
                                    break;
                                case ImGearARTMarkType.CALLOUT:
                                    {
                                        ImGearARTTextCallout Text = (ImGearARTTextCallout)Mark;
                                        SetCursorRect(X, Y, Mark.Bounds);
                                        if (Text.Callout != null)
                                        {
                                            SetCursorPoint(X, Y, new ImGearPoint(Text.X + Text.Callout.X, Text.Y + Text.Callout.Y));
                                            if (m_PageView.Cursor == Cursors.Hand)
                                                m_ResizePointIdx = 0;
                                            else
                                                m_ResizePointIdx = -1;
                                        }
                                    }
                                    break;
                                case ImGearARTMarkType.ATTACH_A_NOTE:
                                    // These text types have no callout handle and are resized only
                                    // through their box handles.
                                    SetCursorRect(X, Y, Mark.Bounds);
                                    break;
                                case ImGearARTMarkType.TEXT_FROM_FILE:
                                    SetCursorRect(X, Y, Mark.Bounds);
                                    break;
                                case ImGearARTMarkType.TEXT_STAMP:
                                    SetCursorRect(X, Y, Mark.Bounds);
                                    break;
                                case ImGearARTMarkType.TYPED_TEXT:
                                    SetCursorRect(X, Y, Mark.Bounds);
                                    break;
                                case ImGearARTMarkType.PIN_UP_TEXT:
                                    SetCursorRect(X, Y, Mark.Bounds);
                                    break;
                                case ImGearARTMarkType.CURVE:
                                    {
                                        ImGearARTCurve Line = (ImGearARTCurve)Mark;
                                        for (int idx = 0; idx < Line.NumberOfPoints; idx++)
                                        {
                                            if (SetCursorPoint(X, Y, Line.GetPoint(idx)))
                                            {
                                                m_ResizePointIdx = idx;
                                                break;
                                            }
                                        }
                                    }
                                    break;
                            }
                            break;
                        }
                    }
                    #endregion
                    break;
                // Any creation tool shows the cross cursor, with no hit test.
                default:
                    m_PageView.Cursor = Cursors.Cross;
                    break;
            }

        }


        /// <summary>
        /// Starts or advances a gesture. The right button never adds a point. The left button
        /// appends the press position on a single click, or removes one point on a double click,
        /// before the state switch runs.
        /// </summary>
        public override void MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            int HitTestResult = -1;

            // Determine the mouse options
            switch (e.Button)
            {
                case MouseButtons.Right:
                    switch (m_Action)
                    {
                        case ImGearARTFormsAction.NONE:
                            // A right click on a mark makes it current and selected, then offers
                            // the context menu; a miss does nothing.
                            HitTestResult = HitTest(e.X, e.Y);

                            if (HitTestResult == -1)
                                break;

                            CurMark = m_ARTPage.MarkGet(HitTestResult);

                            // Unless aggregate selection is on, the clicked mark replaces the
                            // existing selection, so Cut, Copy and Delete then act on it alone.
                            if (AggregateSelect == false)
                                m_ARTPage.SelectMarks(false);

                            m_ARTPage.MarkSelect(CurMark, true);
                            m_PageView.Update();


                            // The menu handlers run later, when an item is chosen, and use CurMark
                            // and the selection as they are at that time.
                            ContextMenu ScalingContext = new ContextMenu();

                            ScalingContext.MenuItems.Add("Cut",
                                new System.EventHandler(this.CutSelectedMarks));
                            ScalingContext.MenuItems.Add("Copy",
                                new System.EventHandler(this.CopySelectedMarks));
                            ScalingContext.MenuItems.Add("Delete",
                                new System.EventHandler(this.DeleteSelectedMarks));
                            ScalingContext.MenuItems.Add("-");
                            ScalingContext.MenuItems.Add("BringToFront",
                                new System.EventHandler(this.BringToFrontSelectedMark));
                            ScalingContext.MenuItems.Add("SendToBack",
                                new System.EventHandler(this.SendToBackSelectedMark));
                            ScalingContext.MenuItems.Add("-");
                            ScalingContext.MenuItems.Add("Properties",
                                new System.EventHandler(this.LoadARTMarkAttrsDialog));
                            ScalingContext.MenuItems.Add("-");
                            // The Cancel item has no handler, so choosing it only closes the menu.
                            ScalingContext.MenuItems.Add("Cancel");

                            ScalingContext.Show(m_PageView, new Point(e.X, e.Y));

                            break;
                        case ImGearARTFormsAction.SELECT:
                            // Right mouse button stops selecting
                            break;

                        // A right click during creation drops the unfinished mark. Marks are added
                        // to the page only when creation completes, so the reset alone discards
                        // it.
                        case ImGearARTFormsAction.CREATE:
                            // If using the right mouse button to cancel
                            // it should now cancel pasting a mark
                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
                            m_PageView.Update();
                            break;
                        default:
                            break;
                    }
                    break;

                // Windows raises MouseDown with Clicks 1 and then again with Clicks 2 for a double
                // click, so the first press has already appended a point. The second press removes
                // the last point instead, which keeps the final vertex once and drops its tracking
                // copy.
                case MouseButtons.Left:
                    // Decide how to treat the point
                    if (e.Clicks == 1)
                    {
                        //Add a point to the list
                        m_SelPoints.Add(new Point(e.X, e.Y));
                    }
                    else
                    {
                        // Remove last one since we've added down clicks
                        m_SelPoints.RemoveLast();
                    }

                    switch (m_Action)
                    {
                        case ImGearARTFormsAction.NONE:
                            // Only the select tool works on existing marks; any other tool starts
                            // a new mark wherever it is pressed.
                            if (ToolBar.Button == ImGearARTMarkType.SELECT)
                            {
                                HitTestResult = HitTest(e.X, e.Y);

                                // We're hitting a mark
                                if (HitTestResult != -1)
                                {

                                    // A hit makes the mark current, which ends any text edit on
                                    // the previous mark through the CurMark setter. Every left
                                    // click on a mark then selects it and raises it to the front.
                                    CurMark = m_ARTPage.MarkGet(HitTestResult);

                                    if (!AggregateSelect)
                                        m_ARTPage.SelectMarks(false);

                                    m_ARTPage.MarkSelect(CurMark, true);
                                    m_ARTPage.MarkBringToFront(CurMark);

                                    // On the second press of a double click, text-type marks enter
                                    // in-place editing and any other type opens the property
                                    // dialog. The first press of the same double click already ran
                                    // the move or resize branch below, and its MouseUp reset the
                                    // state to NONE.
                                    if (e.Clicks == 2)
                                    {
                                        switch (CurMark.Type)
                                        {
                                            case ImGearARTMarkType.RICH_TEXT:
                                                // create and show the toolbar
                                                m_RTFToolBar = new ImGearARTRTFToolBar(PageView, (ImGearARTRichText)CurMark);
                                                m_RTFToolBar.Show();
                                                // begin editing
                                                ((ImGearARTRichText)CurMark).BeginEdit(m_PageView, m_PageView.Display);
                                                break;
                                            case ImGearARTMarkType.TEXT:
                                                ((ImGearARTText)CurMark).BeginEdit(m_PageView, m_PageView.Display);
                                                break;
                                            case ImGearARTMarkType.CALLOUT:
                                                ((ImGearARTTextCallout)CurMark).BeginEdit(m_PageView, m_PageView.Display);
                                                break;
                                            case ImGearARTMarkType.ATTACH_A_NOTE:
                                                ((ImGearARTNote)CurMark).BeginEdit(m_PageView, m_PageView.Display);
                                                break;
                                            case ImGearARTMarkType.TEXT_FROM_FILE:
                                                ((ImGearARTTextFromFile)CurMark).BeginEdit(m_PageView, m_PageView.Display);
                                                break;
                                            case ImGearARTMarkType.TEXT_STAMP:
                                                ((ImGearARTTextStamp)CurMark).BeginEdit(m_PageView, m_PageView.Display);
                                                break;
                                            case ImGearARTMarkType.TYPED_TEXT:
                                                ((ImGearARTTypedText)CurMark).BeginEdit(m_PageView, m_PageView.Display);
                                                break;
                                            default:
                                                // Non-text marks have no in-place editor.
                                                // LoadARTMarkAttrsDialog clears CurMark again when
                                                // the dialog closes.
                                                LoadARTMarkAttrsDialog(sender, e);
                                                break;
                                        }
                                    }
                                    else if (m_PageView.Cursor == Cursors.SizeAll || m_PageView.Cursor == Cursors.Arrow)
                                    {
                                        // Arrow counts as move too, because SetCursor leaves the
                                        // arrow when the last hover missed every mark. The press
                                        // point replaces point 0, so the first drag delta is
                                        // measured from exactly where the button went down.
                                        m_PageView.Cursor = Cursors.SizeAll;
                                        SetAction(ImGearARTFormsAction.BEGIN_MOVE, ImGearARTMarkType.SELECT);
                                        m_SelPoints[0] = new Point(e.X, e.Y);
                                    }
                                    else
                                    {
                                        // Any other cursor is a handle cursor left by SetCursor,
                                        // so m_Resize or m_ResizePointIdx already says what to
                                        // drag.
                                        SetAction(ImGearARTFormsAction.RESIZE, ImGearARTMarkType.SELECT);
                                    }
                                }
                                else if (!(m_interactionLimiter.IsPointOutOfArea(new Point(e.X, e.Y))))
                                {
                                    // A miss inside the interaction area clears the selection and
                                    // starts a rubber band; a miss outside it resets the whole
                                    // gesture.
                                    m_ARTPage.SelectMarks(false);
                                    SetAction(ImGearARTFormsAction.SELECT, ImGearARTMarkType.SELECT);
                                }
                                else
                                {
                                    SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
                                }
                                m_PageView.Update();
                            }
                            else
                            {
                                // Starting a new mark clears the selection. The press point just
                                // appended becomes the mark's first point, and the preview is
                                // chosen from the tool.
                                m_ARTPage.SelectMarks(false);
                                SetAction(ImGearARTFormsAction.CREATE, ToolBar.Button);
                            }
                            break;

                        case ImGearARTFormsAction.CREATE:
                            // A double click finishes a multi-point mark from all collected
                            // points, which by now hold each clicked vertex once. A single click
                            // falls through to the protractor check, or simply keeps the vertex it
                            // appended.
                            if (e.Clicks > 1)
                            {
                                // Create the mark
                                ImGearARTMark PolyMark = null;

                                // Some colors that will be used
                                ImGearRGBQuad Color = new ImGearRGBQuad(0, 0, 0);
                                ImGearRGBQuad White = new ImGearRGBQuad(0, 0, 0);

                                // Get the points
                                ImGearPoint[] Points = GetImagePoints();

                                // Only multi-point tools finish here; for any other tool the
                                // method returns with CREATE still active.
                                switch (ToolBar.Button)
                                {
                                    case ImGearARTMarkType.POLYLINE:
                                        Color = new ImGearRGBQuad(0, 255, 0);
                                        PolyMark = new ImGearARTPolyline(Points, Color, ImGearARTPenStyle.SOLID, 1, m_DefaultOpacity, false);
                                        break;
                                    case ImGearARTMarkType.POLYGON:
                                        Color = new ImGearRGBQuad(0, 0, 255);
                                        PolyMark = new ImGearARTPolygon(Points, Color, White, ImGearARTPenStyle.SOLID, 1, m_DefaultOpacity);
                                        break;
                                    case ImGearARTMarkType.FILLED_POLYGON:
                                        Color = new ImGearRGBQuad(0, 0, 255);
                                        PolyMark = new ImGearARTFilledPolygon(Points, Color);
                                        break;
                                    case ImGearARTMarkType.HOLLOW_POLYGON:
                                        Color = new ImGearRGBQuad(0, 0, 255);
                                        PolyMark = new ImGearARTHollowPolygon(Points, Color, 2, false);
                                        break;
                                    case ImGearARTMarkType.CURVE:
                                        Color = new ImGearRGBQuad(255, 255, 255);
                                        // The curve keeps the same point list as the preview,
                                        // converted to image pixels.
                                        PolyMark = new ImGearARTCurve(Points, Color, ImGearARTPenStyle.SOLID, 1, 0.6f, m_DefaultOpacity);
                                        break;
                                    default:
                                        return;
                                }

                                // Listeners see the mark before it is added. After adding, the
                                // code uses the instance the page returns for the new index.
                                if (ToolBar.NotifyPreCreateMark != null)
                                    ToolBar.NotifyPreCreateMark(m_ARTPage, PolyMark);

                                // Add it to the list of marks
                                PolyMark = m_ARTPage.MarkGet(m_ARTPage.AddMark(PolyMark, ImGearARTCoordinatesType.IMAGE_COORD));

                                // Select it and change the action to move
                                m_ARTPage.MarkSelect(PolyMark, true);

                                // MOVE is set rather than NONE so that the MouseUp ending this
                                // double click takes the MOVE branch. That branch reports a move
                                // only if CurMark is set, then resets the state; the new mark
                                // stays selected.
                                SetAction(ImGearARTFormsAction.MOVE, ImGearARTMarkType.SELECT);

                                m_PageView.Update();

                                // Notify the parent that we have created a mark and
                                // the parent should set m_ARTPage for the next chain operation.
                                if (ToolBar.NotifyCreateMark != null)
                                    ToolBar.NotifyCreateMark(m_ARTPage, PolyMark);
                            }

                            else if (m_SelPoints.Length == 4)
                            {
                                // The protractor finishes on its third click. The list then holds
                                // the hover point of the first click, the second and third click
                                // positions, and a trailing copy that tracks the pointer. The
                                // first three are passed to the constructor in that order.
                                ImGearARTMark Mark = null;
                                ImGearRGBQuad Color;

                                switch (ToolBar.Button)
                                {
                                    case ImGearARTMarkType.PROTRACTOR:
                                        Color = new ImGearRGBQuad(255, 0, 0);
                                        ImGearPoint[] Points = GetImagePoints();
                                        Mark = new ImGearARTProtractor(Points[0], Points[1], Points[2], Color);
                                        break;
                                    default:
                                        return;
                                }

                                if (ToolBar.NotifyPreCreateMark != null)
                                    ToolBar.NotifyPreCreateMark(m_ARTPage, Mark);

                                // Add it to the list of marks
                                Mark = m_ARTPage.MarkGet(m_ARTPage.AddMark(Mark, ImGearARTCoordinatesType.IMAGE_COORD));

                                // Select it and reset the action
                                m_ARTPage.MarkSelect(Mark, true);
                                // Unlike the other multi-point tools, the protractor resets to
                                // NONE at once, so its MouseUp finds nothing to do in the NONE
                                // state.
                                SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
                                m_PageView.Update();

                                // Notify the parent that we have created a mark and
                                // the parent should set m_ARTPage for the next chain operation.
                                if (ToolBar.NotifyCreateMark != null)
                                    ToolBar.NotifyCreateMark(m_ARTPage, Mark);
                            }
                            break;

                        default:
                            break;
                    }
                    break;

                default:
                    break;
            }
        }

        // Returns the orientation to use for marks created on the page
        ImGearOrientationModes GetHorizontalOrientation(ImGearOrientationModes orientation)
        {
            // Maps a page orientation to the orientation given to new image and text marks. Six
            // modes map to themselves, RIGHT_TOP and LEFT_BOTTOM are swapped, and any unlisted
            // value yields TOP_LEFT.
            ImGearOrientationModes Result = ImGearOrientationModes.TOP_LEFT;

            switch (orientation)
            {
                case ImGearOrientationModes.TOP_LEFT:
                    Result = ImGearOrientationModes.TOP_LEFT;
                    break;
                case ImGearOrientationModes.TOP_RIGHT:
                    Result = ImGearOrientationModes.TOP_RIGHT;
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    Result = ImGearOrientationModes.BOTTOM_RIGHT;
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    Result = ImGearOrientationModes.BOTTOM_LEFT;
                    break;
                case ImGearOrientationModes.LEFT_TOP:
                    Result = ImGearOrientationModes.LEFT_TOP;
                    break;
                case ImGearOrientationModes.RIGHT_TOP:
                    Result = ImGearOrientationModes.LEFT_BOTTOM;
                    break;
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    Result = ImGearOrientationModes.RIGHT_BOTTOM;
                    break;
                case ImGearOrientationModes.LEFT_BOTTOM:
                    Result = ImGearOrientationModes.RIGHT_TOP;
                    break;
            }

            return Result;
        }

        /// <summary>
        /// Completes the gesture started in MouseDown. Most branches end with SetAction(NONE); for
        /// multi-point tools, creation returns early so the tool keeps collecting points across
        /// clicks.
        /// </summary>
        public override void MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {

            ImGearPoint[] ImagePoints = null;

            switch (m_Action)
            {
                // The button went down on a mark but the pointer never moved, so nothing changed
                // and no notification is raised.
                case ImGearARTFormsAction.BEGIN_MOVE:
                    // Change do nothing
                    SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
                    m_PageView.Update();
                    break;

                case ImGearARTFormsAction.MOVE:

                    // First every selected encryption mark is decrypted, then each is re-encrypted
                    // by SmartEncrypt in a second pass. Because of the split, each overlap test
                    // sees only unselected applied marks and those already re-applied earlier in
                    // the second pass.
                    foreach (ImGearARTMark EncMark in m_ARTPage)
                    {
                        if (EncMark.Type == ImGearARTMarkType.ENCRYPTION)
                        {
                            if (m_ARTPage.MarkIsSelected(EncMark))
                                ((ImGearARTEncryption)EncMark).Decrypt();
                        }
                    }

                    foreach (ImGearARTMark EncMark in m_ARTPage)
                    {
                        if (EncMark.Type == ImGearARTMarkType.ENCRYPTION)
                        {
                            if (m_ARTPage.MarkIsSelected(EncMark))
                                SmartEncrypt(EncMark, PageView.Page);
                        }
                    }

                    // Only CurMark is reported, even when several selected marks moved. CurMark is
                    // null after a multi-point mark has just been finished, and the notification
                    // is then skipped.
                    if (ToolBar.NotifyModifyMark != null && CurMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage, CurMark, ImGearARTModifyReason.MOVE);

                    SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                    m_PageView.Update();

                    break;

                case ImGearARTFormsAction.RESIZE:
                    // Only the resized mark is re-evaluated; SmartEncrypt returns at once for
                    // anything that is not an encryption mark.
                    SmartEncrypt(CurMark, PageView.Page);
                    
                    if (ToolBar.NotifyModifyMark != null)
                        ToolBar.NotifyModifyMark(m_ARTPage, CurMark, ImGearARTModifyReason.RESIZE);

                    // The reset rewrites any negative width or height left by the drag before
                    // CurMark is cleared.
                    SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                    m_PageView.Update();
                    break;

                // Builds the new mark from the press and release points converted to image pixels,
                // or from every collected point for freehand lines.
                case ImGearARTFormsAction.CREATE:
                    // Create the mark
                    ImGearARTMark Mark = null;

                    // Some colors that will be used
                    ImGearRGBQuad Color = new ImGearRGBQuad(0, 0, 0);
                    ImGearRGBQuad White = new ImGearRGBQuad(0, 0, 0);
                    ImGearRGBQuad Black = new ImGearRGBQuad(0, 0, 0);

                    // Get the points
                    ImagePoints = GetImagePoints();

                    // Box-shaped marks normalize the two points the same way as the previews: Min
                    // gives the origin and Abs+1 gives the size. Example: image points (30,40) and
                    // (10,20) give a rectangle at (10,20) of 21 by 21; a click without a drag
                    // gives a 1 by 1 mark.
                    switch (ToolBar.Button)
                    {
                        // Other Tools
                        case ImGearARTMarkType.AUDIO:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTAudio(Rect, "");
                                break;
                            }
                        case ImGearARTMarkType.BUTTON:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTButton(Rect, "Button");
                                break;
                            }
                        case ImGearARTMarkType.IMAGE:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                // Image, embedded image, image reference, rich text and text marks
                                // take their orientation from the ART page through
                                // GetHorizontalOrientation.
                                Mark = new ImGearARTImage(Rect);

                                ((ImGearARTImage)Mark).Orientation =
                                        GetHorizontalOrientation(m_ARTPage.Orientation.Value);
                                break;
                            }
                        case ImGearARTMarkType.IMAGE_EMBEDDED:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1);


                                // The file is chosen only after the drag has finished, so the
                                // mark's box is already fixed when the dialog opens.
                                OpenFileDialog ImageOpen = new OpenFileDialog();
                                ImageOpen.Title = "Load Image for Embedding";
                                ImageOpen.Filter = "All Files (*.*)|*.*";
                                ImageOpen.DefaultExt = "*.*";
                                ImageOpen.FilterIndex = 1;
                                ImageOpen.RestoreDirectory = true;

                                // Cancelling the file dialog ends the gesture without adding a
                                // mark.
                                if (ImageOpen.ShowDialog() != DialogResult.OK)
                                {
                                    SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
                                    m_PageView.Update();
                                    return;
                                }

                                // Load the image using our file read routine
                                using (FileStream fr = new FileStream(ImageOpen.FileName, FileMode.Open, FileAccess.Read))
                                {
                                    // Just load the first page
                                    ImGearPage Page = ImGearFileFormats.LoadPage(fr, 0);

                                    // Create the mark
                                    Mark = new ImGearARTImageEmb(Rect, Page);

                                    ((ImGearARTImageEmb)Mark).Orientation =
                                        GetHorizontalOrientation(m_ARTPage.Orientation.Value);
                                }
                                break;
                            }
                        case ImGearARTMarkType.IMAGE_REFERENCE:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1);

                                // Unlike the embedded case, only the chosen file path is given to
                                // the mark; the image is not loaded here.
                                OpenFileDialog ImageOpen = new OpenFileDialog();
                                ImageOpen.Title = "Load Image Reference";
                                ImageOpen.Filter = "All Files (*.*)|*.*";
                                ImageOpen.DefaultExt = "*.*";
                                ImageOpen.FilterIndex = 1;
                                ImageOpen.RestoreDirectory = true;

                                if (ImageOpen.ShowDialog() != DialogResult.OK)
                                {
                                    SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
                                    m_PageView.Update();
                                    return;
                                }

                                // Create the mark
                                Mark = new ImGearARTImageRef(Rect, ImageOpen.FileName);

                                ((ImGearARTImageRef)Mark).Orientation =
                                    GetHorizontalOrientation(m_ARTPage.Orientation.Value);

                                break;
                            }
                        case ImGearARTMarkType.ENCRYPTION:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                // The encryption mark gets a fixed string as its second argument
                                // and is encrypted right after it is added to the page.
                                Mark = new ImGearARTEncryption(Rect, "PASSWORD");
                                break;
                            }
                        case ImGearARTMarkType.HOTSPOT:
                            {
                                Color = new ImGearRGBQuad(255, 0, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                // Hotspot, rectangle, ellipse and line marks receive
                                // m_DefaultOpacity, so they match the alpha of their preview.
                                Mark = new ImGearARTHotSpot(Rect, Color, m_DefaultOpacity);
                                break;
                            }
                        case ImGearARTMarkType.RECTANGLE:
                            {
                                Color = new ImGearRGBQuad(255, 0, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTRectangle(Rect, Color, White, ImGearARTPenStyle.SOLID, 1, m_DefaultOpacity);
                                break;
                            }
                        case ImGearARTMarkType.FILLED_RECTANGLE:
                            {
                                Color = new ImGearRGBQuad(255, 0, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTFilledRectangle(Rect, Color);
                                break;
                            }
                        case ImGearARTMarkType.HOLLOW_RECTANGLE:
                            {
                                Color = new ImGearRGBQuad(255, 0, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTHollowRectangle(Rect, Color, 2, false);
                                break;
                            }
                        case ImGearARTMarkType.HIGHLIGHTER:
                            {
                                Color = new ImGearRGBQuad(255, 255, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTHighlighter(Rect, Color);
                                break;
                            }
                        case ImGearARTMarkType.REDACTION:
                            {
                                Color = new ImGearRGBQuad(0, 0, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTRedaction(Rect, Color);
                                break;
                            }
                        case ImGearARTMarkType.ELLIPSE:
                            {
                                Color = new ImGearRGBQuad(255, 255, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTEllipse(Rect, Color, White, ImGearARTPenStyle.SOLID, 1, m_DefaultOpacity);
                                break;
                            }
                        case ImGearARTMarkType.FILLED_ELLIPSE:
                            {
                                Color = new ImGearRGBQuad(255, 255, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTFilledEllipse(Rect, Color);
                                break;
                            }
                        case ImGearARTMarkType.HOLLOW_ELLIPSE:
                            {
                                Color = new ImGearRGBQuad(255, 255, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTHollowEllipse(Rect, Color, 2, false);
                                break;
                            }
                        case ImGearARTMarkType.LINE:
                            {
                                Color = new ImGearRGBQuad(255, 0, 255);
                                Mark = new ImGearARTLine(ImagePoints[0], ImagePoints[1], Color, ImGearARTPenStyle.SOLID, 1, m_DefaultOpacity);
                                break;
                            }
                        case ImGearARTMarkType.ARROW:
                            {
                                Color = new ImGearRGBQuad(255, 0, 255);
                                Mark = new ImGearARTArrow(ImagePoints[0], ImagePoints[1], Color, 1, false);
                                break;
                            }
                        // The ruler takes a resolution copied from the view page's DIB. When both
                        // numerators are zero, or there is no page, it falls back to 300 by 300
                        // per inch.
                        case ImGearARTMarkType.RULER:
                            // Use the yellow color
                            Color = new ImGearRGBQuad(255, 255, 0);

                            // Get the resolution of the page, or 300x300
                            // if the page has no resolution.
                            ImGearResolution ImageResolution = new ImGearResolution();

                            if (m_PageView.Page != null)
                                ImageResolution = new ImGearResolution(
                                    m_PageView.Page.DIB.ImageResolution.XNumerator,
                                    m_PageView.Page.DIB.ImageResolution.XDenominator,
                                    m_PageView.Page.DIB.ImageResolution.YNumerator,
                                    m_PageView.Page.DIB.ImageResolution.YDenominator,
                                    m_PageView.Page.DIB.ImageResolution.Units
                                    );

                            // If the page doesn't have a resolution, let's use 300dpi 
                            if (ImageResolution.XNumerator == 0 && ImageResolution.YNumerator == 0)
                            {
                                ImageResolution.XNumerator = 300;
                                ImageResolution.YNumerator = 300;
                                ImageResolution.XDenominator =
                                    ImageResolution.YDenominator = 1;
                                ImageResolution.Units = ImGearResolutionUnits.INCHES;
                            }


                            // Convert the resolution to inches
                            if (ImageResolution.Units == ImGearResolutionUnits.NO_ABS)
                            {
                                // A resolution without absolute units is turned into inches by
                                // fixing Y at 300 per inch (300e6 over 1e6) and scaling X by the X
                                // to Y aspect ratio. Example: X 2/1 and Y 1/1 give XNumerator
                                // 600,000,000 over 1,000,000, that is 600 per inch against 300 for
                                // Y.
                                ImageResolution.XNumerator = (int)((3.0 * 100000000.0) *
                                    ((double)ImageResolution.XNumerator /
                                    (double)ImageResolution.XDenominator) /
                                    ((double)ImageResolution.YNumerator /
                                    (double)ImageResolution.YDenominator));
                                ImageResolution.XDenominator = 1000 * 1000;
                                ImageResolution.YNumerator = 300 * 1000 * 1000;
                                ImageResolution.YDenominator = 1000 * 1000;
                                ImageResolution.Units = ImGearResolutionUnits.INCHES;
                            }


                            // Create the mark
                            Mark = new ImGearARTRuler(ImagePoints[0], ImagePoints[1],
                                Color, ImageResolution);
                            break;

                        case ImGearARTMarkType.FREEHAND_LINE:
                            {
                                Color = new ImGearRGBQuad(0, 255, 255);

                                // The radio button radART3 decides which mark type the freehand
                                // points become; both types receive every collected point.
                                if (ToolBar.radART3.Checked)
                                    Mark = new ImGearARTPolyline(ImagePoints, Color, ImGearARTPenStyle.SOLID, 1, m_DefaultOpacity, false);
                                else
                                    Mark = new ImGearARTFreeLine(ImagePoints, Color, 1, false, false);

                                break;
                            }
                        case ImGearARTMarkType.RICH_TEXT:
                            {
                                // Use the yellow color
                                Color = new ImGearRGBQuad(255, 255, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTRichText(Rect, "", Color,
                                                             new ImGearARTBorder(White, 1, ImGearARTPenStyle.SOLID), m_DefaultOpacity);
                                ((ImGearARTRichText)Mark).Orientation =
                                    GetHorizontalOrientation(m_ARTPage.Orientation.Value);
                                break;
                            }
                        case ImGearARTMarkType.TEXT:
                            {
                                Color = new ImGearRGBQuad(255, 255, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );

                                // Text is created with no pin and no callout, so the callout-tip
                                // test in SetCursor is skipped for it.
                                Mark = new ImGearARTText(Rect, "",
                                                         Black,
                                                         ImGearARTTextType.DIRECT_TEXT,
                                                         -1, // charset
                                                         Color,
                                                         new ImGearARTBorder(White, 1, ImGearARTPenStyle.SOLID), // Border
                                                         false,
                                                         m_DefaultOpacity,
                                                         m_DefaultFontName, m_DefaultFontSize, m_DefaultFontStyle,
                                                         null, // Pin
                                                         null  // Callout
                                    );
                                ((ImGearARTText)Mark).Orientation =
                                    GetHorizontalOrientation(m_ARTPage.Orientation.Value);
                                break;
                            }

                        case ImGearARTMarkType.CALLOUT:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );

                                // The callout receives Color as initialized at the top of this
                                // case, because this branch does not assign it.
                                Mark = new ImGearARTTextCallout(Rect, "",
                                                                Color,
                                // always use black text for text callout
                                                                m_DefaultFontName, m_DefaultFontSize, m_DefaultFontStyle,
                                                                null  // Callout
                                    );
                                break;
                            }

                        case ImGearARTMarkType.ATTACH_A_NOTE:
                            {
                                Color = new ImGearRGBQuad(255, 255, 0);
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTNote(Rect, "",
                                                         Black,
                                                         Color,
                                                         m_DefaultFontName, m_DefaultFontSize, m_DefaultFontStyle
                                    );
                                break;
                            }
                        case ImGearARTMarkType.TEXT_FROM_FILE:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTTextFromFile(Rect, "Text From File",
                                                                 Color,
                                                                m_DefaultFontName, m_DefaultFontSize, m_DefaultFontStyle
                                    );
                                break;
                            }
                        case ImGearARTMarkType.TEXT_STAMP:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                // The stamp's text is the current local date and time, formatted
                                // as a string when the mark is created.
                                Mark = new ImGearARTTextStamp(Rect, DateTime.Now.ToString(),
                                                              Color,
                                                              m_DefaultFontName, m_DefaultFontSize, m_DefaultFontStyle
                                    );
                                break;
                            }

                        case ImGearARTMarkType.TYPED_TEXT:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTTypedText(Rect, "",
                                                              Color,
                                                              m_DefaultFontName, m_DefaultFontSize, m_DefaultFontStyle
                                    );
                                break;
                            }
                        case ImGearARTMarkType.PIN_UP_TEXT:
                            {
                                ImGearRectangle Rect = new ImGearRectangle(Math.Min(ImagePoints[0].X, ImagePoints[1].X),
                                                                           Math.Min(ImagePoints[0].Y, ImagePoints[1].Y),
                                                                           Math.Abs(ImagePoints[1].X - ImagePoints[0].X) + 1,
                                                                           Math.Abs(ImagePoints[1].Y - ImagePoints[0].Y) + 1
                                    );
                                Mark = new ImGearARTPinUpText(Rect, "Pin Label",
                                                              Color);
                                break;
                            }
                        case ImGearARTMarkType.POINT:
                            {
                                Color = new ImGearRGBQuad(128, 0, 0);
                                // A point mark uses the second point, which is the release
                                // position.
                                Mark = new ImGearARTPoint(ImagePoints[1], Color, 1, m_DefaultOpacity);
                                break;
                            }
                        // These tools are finished in MouseDown, so the release of each click just
                        // returns and leaves CREATE active. Polyline and the filled and hollow
                        // polygons reach the default return with the same effect.
                        case ImGearARTMarkType.PROTRACTOR:
                        case ImGearARTMarkType.CURVE:
                        case ImGearARTMarkType.POLYGON:
                            return;
                        default:
                            return;
                    }

                    if (ToolBar.NotifyPreCreateMark != null)
                        ToolBar.NotifyPreCreateMark(m_ARTPage, Mark);

                    // Add it to the list of marks
                    Mark = m_ARTPage.MarkGet(m_ARTPage.AddMark(Mark, ImGearARTCoordinatesType.IMAGE_COORD));

                    // Select it
                    m_ARTPage.MarkSelect(Mark, true);

                    // Once added, the mark is selected, and the tool decides what follows:
                    // encryption is applied at once, the editable text types go straight into
                    // in-place editing, and everything else just resets.
                    switch (ToolBar.Button)
                    {
                        // The new encryption mark is applied without the overlap test that
                        // SmartEncrypt makes after moves and resizes.
                        case ImGearARTMarkType.ENCRYPTION:
                            ((ImGearARTEncryption)Mark).Encrypt(PageView.Page);
                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);
                            break;

                        // For text types the mark is deselected, and SetAction(NONE) runs before
                        // BeginEdit and before CurMark is set. The reset clears CurMark and ends
                        // any earlier edit; setting CurMark afterwards leaves the new mark
                        // editing, because the setter ends only the outgoing mark.
                        case ImGearARTMarkType.RICH_TEXT:
                            // Deselect the mark
                            m_ARTPage.MarkSelect(Mark, false);

                            // action none
                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                            // create the toolbar
                            m_RTFToolBar = new ImGearARTRTFToolBar(PageView, (ImGearARTRichText)Mark);
                            m_RTFToolBar.Show();

                            // begin editing
                            ((ImGearARTRichText)Mark).BeginEdit(m_PageView, m_PageView.Display);

                            // keep track of current mark
                            CurMark = Mark;

                            break;
                        case ImGearARTMarkType.TEXT:
                            // Deselect the mark
                            m_ARTPage.MarkSelect(Mark, false);

                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                            ((ImGearARTText)Mark).BeginEdit(m_PageView, m_PageView.Display);

                            CurMark = Mark;

                            break;

                        case ImGearARTMarkType.CALLOUT:
                            // Deselect the mark
                            m_ARTPage.MarkSelect(Mark, false);

                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                            ((ImGearARTTextCallout)Mark).BeginEdit(m_PageView, m_PageView.Display);

                            CurMark = Mark;

                            break;

                        case ImGearARTMarkType.ATTACH_A_NOTE:
                            // Deselect the mark
                            m_ARTPage.MarkSelect(Mark, false);

                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                            ((ImGearARTNote)Mark).BeginEdit(m_PageView, m_PageView.Display);

                            CurMark = Mark;

                            break;

                        case ImGearARTMarkType.TYPED_TEXT:
                            // Deselect the mark
                            m_ARTPage.MarkSelect(Mark, false);

                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                            ((ImGearARTTypedText)Mark).BeginEdit(m_PageView, m_PageView.Display);

                            CurMark = Mark;

                            break;

                        // The remaining types, including text from file, text stamp and pin-up
                        // text, are not opened for editing.
                        default:
                            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                            break;
                    }

                    // Creation listeners run last, after the view update and after any in-place
                    // editing has begun.
                    m_PageView.Update();

                    // Notify the parent that we have created a mark and
                    // the parent should set m_ARTPage for the next chain operation.
                    if (ToolBar.NotifyCreateMark != null)
                        ToolBar.NotifyCreateMark(m_ARTPage, Mark);

                    break;

                // Complete or abort the select
                case ImGearARTFormsAction.SELECT:
                    // The band is tested in image pixels, and a mark is selected only when its
                    // bounds lie wholly inside it. Example: band (10,10) to (100,80) selects a
                    // mark spanning 20,20 to 90,70, but not one reaching 110 on the right. Marks
                    // already selected stay selected; MouseDown cleared the selection when the
                    // band started.
                    ImagePoints = GetImagePoints();

                    foreach (ImGearARTMark MyMark in m_ARTPage)
                    {
                        // With a single point there is no band, so nothing is selected.
                        if (ImagePoints.Length > 1)
                        {
                            if (MyMark.Bounds.Left >= Math.Min(ImagePoints[0].X, ImagePoints[1].X) &&
                                MyMark.Bounds.Top >= Math.Min(ImagePoints[0].Y, ImagePoints[1].Y) &&
                                MyMark.Bounds.Right <= Math.Max(ImagePoints[0].X, ImagePoints[1].X) &&
                                MyMark.Bounds.Bottom <= Math.Max(ImagePoints[0].Y, ImagePoints[1].Y))
                            {
                                m_ARTPage.MarkSelect(MyMark, true);
                            }
                        }
                    }

                    SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

                    m_PageView.Update();

                    break;
                default:
                    break;
            }
        }


        /// <summary>
        /// Tracks the pointer on every move: the last point in m_SelPoints always follows it, and
        /// the current state decides whether marks are moved, resized or extended. The view is
        /// updated at the end of every call so the preview keeps up.
        /// </summary>
        public override void MouseMove(object sender,
                               System.Windows.Forms.MouseEventArgs e)
        {
            ImGearPoint[] ImagePoints;
            int XDistance;
            int YDistance;

            // Check the cases of no clicks. Change the cursor based on
            // the where and what the mouse is hovering over
            if (e.Button == MouseButtons.None)
            {
                // Cursor and handle detection run only while no button is held, so a drag keeps
                // the handle chosen before it began.
                SetCursor(e.X, e.Y);
            }

            // Overwriting the last point makes it the trailing point that the previews, the resize
            // formulas and the move delta all read.
            m_SelPoints[m_SelPoints.Length - 1] = new Point(e.X, e.Y);

            switch (m_Action)
            {
                // Nothing is done when no action is taken
                case ImGearARTFormsAction.NONE:
                    break;

                // Getting ready to do a move turns into a move
                // once there is some movement
                case ImGearARTFormsAction.BEGIN_MOVE:
                case ImGearARTFormsAction.MOVE:
                    // The first movement switches BEGIN_MOVE to MOVE directly, without SetAction,
                    // so no preview is set and MouseUp will run the move completion.
                    m_Action = ImGearARTFormsAction.MOVE;

                    // Get the image points for the selected points
                    ImagePoints = GetImagePoints();

                    XDistance = 0;
                    YDistance = 0;

                    if (ImagePoints.Length > 1)
                    {
                        // The delta is the image-space distance from the previous pointer position
                        // (point 0) to the current one (point 1). Point 0 is reset to the pointer
                        // after each move, so every event moves the marks by the increment since
                        // the last event.
                        XDistance = ImagePoints[1].X - ImagePoints[0].X;
                        YDistance = ImagePoints[1].Y - ImagePoints[0].Y;

                        // Enforce interaction limit by setting new XDist & YDist as a subset of current one.
                        IImGearRectangle currentMarkRect = null;
                        // The union of all selected marks' bounds is built and passed to the
                        // interaction limiter with the deltas by reference, so the limiter can
                        // reduce the move before any mark is touched.
                        foreach (ImGearARTMark Mark in m_ARTPage)
                        {
                            // Take it into account if it is selected
                            if (m_ARTPage.MarkIsSelected(Mark))
                            {
                                if (currentMarkRect != null)
                                {
                                    currentMarkRect.Join(new ImGearPoint(Mark.Bounds.Left, Mark.Bounds.Top));
                                    currentMarkRect.Join(new ImGearPoint(Mark.Bounds.Right, Mark.Bounds.Bottom)); 
                                }
                                else
                                    currentMarkRect = new ImGearRectangle(Mark.Bounds);
                            }
                        }
                        m_interactionLimiter.Evaluate(currentMarkRect, ref XDistance, ref YDistance);
                    }

                    // Don't do move if you don't have to
                    if (XDistance != 0 || YDistance != 0)
                    {
                        // Move the selected marks the give X,Y distance
                        foreach (ImGearARTMark Mark in m_ARTPage)
                        {
                            // Move it if it is selected
                            if (m_ARTPage.MarkIsSelected(Mark))
                                Mark.Move(XDistance, YDistance);
                        }
                    }

                    // Update the current position
                    m_SelPoints[0] = new Point(e.X, e.Y);
                    break;

                // Resizing
                case ImGearARTFormsAction.RESIZE:
                    int X, Y, Width, Height;

                    // CurMark is the mark pressed in MouseDown. Box-shaped marks copy X, Y, Width
                    // and Height into locals, let ResizeRect move the edges named by m_Resize, and
                    // write the four values back. Each event starts from the mark's current
                    // values, with the fixed edges unchanged, so the result depends only on the
                    // current pointer.
                    switch (CurMark.Type)
                    {
                        case ImGearARTMarkType.AUDIO:
                            {
                                ImGearARTAudio Audio = (ImGearARTAudio)CurMark;
                                X = Audio.X;
                                Y = Audio.Y;
                                Width = Audio.Width;
                                Height = Audio.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Audio.X = X;
                                Audio.Y = Y;
                                Audio.Width = Width;
                                Audio.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.BUTTON:
                            {
                                ImGearARTButton Button = (ImGearARTButton)CurMark;
                                X = Button.X;
                                Y = Button.Y;
                                Width = Button.Width;
                                Height = Button.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Button.X = X;
                                Button.Y = Y;
                                Button.Width = Width;
                                Button.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.IMAGE:
                            {
                                ImGearARTImage Image = (ImGearARTImage)CurMark;
                                X = Image.X;
                                Y = Image.Y;
                                Width = Image.Width;
                                Height = Image.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Image.X = X;
                                Image.Y = Y;
                                Image.Width = Width;
                                Image.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.IMAGE_EMBEDDED:
                            {
                                ImGearARTImageEmb Image = (ImGearARTImageEmb)CurMark;
                                X = Image.X;
                                Y = Image.Y;
                                Width = Image.Width;
                                Height = Image.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Image.X = X;
                                Image.Y = Y;
                                Image.Width = Width;
                                Image.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.IMAGE_REFERENCE:
                            {
                                ImGearARTImageRef Image = (ImGearARTImageRef)CurMark;
                                X = Image.X;
                                Y = Image.Y;
                                Width = Image.Width;
                                Height = Image.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Image.X = X;
                                Image.Y = Y;
                                Image.Width = Width;
                                Image.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.ENCRYPTION:
                            {
                                ImGearARTEncryption Encryption = (ImGearARTEncryption)CurMark;
                                X = Encryption.X;
                                Y = Encryption.Y;
                                Width = Encryption.Width;
                                Height = Encryption.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Encryption.X = X;
                                Encryption.Y = Y;
                                Encryption.Width = Width;
                                Encryption.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.HOTSPOT:
                            {
                                ImGearARTHotSpot Spot = (ImGearARTHotSpot)CurMark;
                                X = Spot.X;
                                Y = Spot.Y;
                                Width = Spot.Width;
                                Height = Spot.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Spot.X = X;
                                Spot.Y = Y;
                                Spot.Width = Width;
                                Spot.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.RECTANGLE:
                            {
                                ImGearARTRectangle Rect = (ImGearARTRectangle)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.FILLED_RECTANGLE:
                            {
                                ImGearARTFilledRectangle Rect = (ImGearARTFilledRectangle)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.HOLLOW_RECTANGLE:
                            {
                                ImGearARTHollowRectangle Rect = (ImGearARTHollowRectangle)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.HIGHLIGHTER:
                            {
                                ImGearARTHighlighter Rect = (ImGearARTHighlighter)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.REDACTION:
                            {
                                ImGearARTRedaction Rect = (ImGearARTRedaction)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.ELLIPSE:
                            {
                                ImGearARTEllipse Rect = (ImGearARTEllipse)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.FILLED_ELLIPSE:
                            {
                                ImGearARTFilledEllipse Rect = (ImGearARTFilledEllipse)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.HOLLOW_ELLIPSE:
                            {
                                ImGearARTHollowEllipse Rect = (ImGearARTHollowEllipse)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.LINE:
                            {
                                ImGearARTLine Line = (ImGearARTLine)CurMark;
                                // Endpoint marks move only the handle SetCursor recorded; an index
                                // that matches no handle changes nothing.
                                if (m_ResizePointIdx == 0)
                                    Line.StartPoint = ResizePoint();
                                if (m_ResizePointIdx == 1)
                                    Line.EndPoint = ResizePoint();
                            }
                            break;

                        case ImGearARTMarkType.ARROW:
                            {
                                ImGearARTArrow Arrow = (ImGearARTArrow)CurMark;
                                if (m_ResizePointIdx == 0)
                                    Arrow.StartPoint = ResizePoint();
                                if (m_ResizePointIdx == 1)
                                    Arrow.EndPoint = ResizePoint();
                            }
                            break;

                        case ImGearARTMarkType.RULER:
                            {
                                ImGearARTRuler Ruler = (ImGearARTRuler)CurMark;
                                if (m_ResizePointIdx == 0)
                                    Ruler.StartPoint = ResizePoint();
                                if (m_ResizePointIdx == 1)
                                    Ruler.EndPoint = ResizePoint();
                            }
                            break;

                        case ImGearARTMarkType.PROTRACTOR:
                            {
                                ImGearARTProtractor Protractor = (ImGearARTProtractor)CurMark;
                                if (m_ResizePointIdx == 0)
                                    Protractor.StartPoint = ResizePoint();
                                if (m_ResizePointIdx == 1)
                                    Protractor.HeadPoint = ResizePoint();
                                if (m_ResizePointIdx == 2)
                                    Protractor.EndPoint = ResizePoint();
                            }
                            break;

                        case ImGearARTMarkType.POLYLINE:
                            {
                                ImGearARTPolyline Polyline = (ImGearARTPolyline)CurMark;
                                // Multi-point marks replace the vertex at m_ResizePointIdx with
                                // the pointer position.
                                Polyline.SetPoint(m_ResizePointIdx, ResizePoint());
                            }
                            break;

                        case ImGearARTMarkType.POLYGON:
                            {
                                ImGearARTPolygon Polygon = (ImGearARTPolygon)CurMark;
                                Polygon.SetPoint(m_ResizePointIdx, ResizePoint());
                            }
                            break;

                        case ImGearARTMarkType.FILLED_POLYGON:
                            {
                                ImGearARTFilledPolygon Polygon = (ImGearARTFilledPolygon)CurMark;
                                Polygon.SetPoint(m_ResizePointIdx, ResizePoint());
                            }
                            break;

                        case ImGearARTMarkType.HOLLOW_POLYGON:
                            {
                                ImGearARTHollowPolygon Polygon = (ImGearARTHollowPolygon)CurMark;
                                Polygon.SetPoint(m_ResizePointIdx, ResizePoint());
                            }
                            break;

                        case ImGearARTMarkType.RICH_TEXT:
                            {
                                ImGearARTRichText Rect = (ImGearARTRichText)CurMark;
                                X = Rect.X;
                                Y = Rect.Y;
                                Width = Rect.Width;
                                Height = Rect.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Rect.X = X;
                                Rect.Y = Y;
                                Rect.Width = Width;
                                Rect.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.TEXT:
                            {
                                ImGearARTText Text = (ImGearARTText)CurMark;
                                // -1 means the box is being resized; any other index drags the
                                // callout tip, stored relative to the text origin. Example: Text.X
                                // 100, Text.Y 50 and a pointer at image (160,20) give callout
                                // offsets 60 and -30.
                                if (m_ResizePointIdx == -1)
                                {
                                    X = Text.X;
                                    Y = Text.Y;
                                    Width = Text.Width;
                                    Height = Text.Height;
                                    ResizeRect(ref X, ref Y, ref Width, ref Height);
                                    Text.X = X;
                                    Text.Y = Y;
                                    Text.Width = Width;
                                    Text.Height = Height;
                                }
                                else if (Text.Callout != null)
                                {
                                    ImGearPoint NewPt = ResizePoint();
                                    Text.Callout.X = NewPt.X - Text.X;
                                    Text.Callout.Y = NewPt.Y - Text.Y;
                                }
                            }
                            break;

                        case ImGearARTMarkType.CALLOUT:
                            {
                                ImGearARTTextCallout Text = (ImGearARTTextCallout)CurMark;
                                if (m_ResizePointIdx == -1)
                                {
                                    X = Text.X;
                                    Y = Text.Y;
                                    Width = Text.Width;
                                    Height = Text.Height;
                                    ResizeRect(ref X, ref Y, ref Width, ref Height);
                                    Text.X = X;
                                    Text.Y = Y;
                                    Text.Width = Width;
                                    Text.Height = Height;
                                }
                                else if (Text.Callout != null)
                                {
                                    ImGearPoint NewPt = ResizePoint();
                                    Text.Callout.X = NewPt.X - Text.X;
                                    Text.Callout.Y = NewPt.Y - Text.Y;
                                }
                            }
                            break;

                        case ImGearARTMarkType.ATTACH_A_NOTE:
                            {
                                ImGearARTNote Note = (ImGearARTNote)CurMark;
                                X = Note.X;
                                Y = Note.Y;
                                Width = Note.Width;
                                Height = Note.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Note.X = X;
                                Note.Y = Y;
                                Note.Width = Width;
                                Note.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.TEXT_FROM_FILE:
                            {
                                ImGearARTTextFromFile TffNote = (ImGearARTTextFromFile)CurMark;
                                X = TffNote.X;
                                Y = TffNote.Y;
                                Width = TffNote.Width;
                                Height = TffNote.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                TffNote.X = X;
                                TffNote.Y = Y;
                                TffNote.Width = Width;
                                TffNote.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.TEXT_STAMP:
                            {
                                ImGearARTTextStamp Stamp = (ImGearARTTextStamp)CurMark;
                                X = Stamp.X;
                                Y = Stamp.Y;
                                Width = Stamp.Width;
                                Height = Stamp.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Stamp.X = X;
                                Stamp.Y = Y;
                                Stamp.Width = Width;
                                Stamp.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.TYPED_TEXT:
                            {
                                ImGearARTTypedText Text = (ImGearARTTypedText)CurMark;
                                X = Text.X;
                                Y = Text.Y;
                                Width = Text.Width;
                                Height = Text.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Text.X = X;
                                Text.Y = Y;
                                Text.Width = Width;
                                Text.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.PIN_UP_TEXT:
                            {
                                ImGearARTPinUpText Text = (ImGearARTPinUpText)CurMark;
                                X = Text.X;
                                Y = Text.Y;
                                Width = Text.Width;
                                Height = Text.Height;
                                ResizeRect(ref X, ref Y, ref Width, ref Height);
                                Text.X = X;
                                Text.Y = Y;
                                Text.Width = Width;
                                Text.Height = Height;
                            }
                            break;

                        case ImGearARTMarkType.CURVE:
                            {
                                ImGearARTCurve Line = (ImGearARTCurve)CurMark;
                                Line.SetPoint(m_ResizePointIdx, ResizePoint());
                            }
                            break;

                        default:
                            break;
                    }
                    break;

                // Create a mark
                case ImGearARTFormsAction.CREATE:
                    // Freehand drawing appends a point on every move. The last point was just
                    // overwritten with this position, so each move leaves its position once in the
                    // list plus a trailing copy that the next move overwrites.
                    if (ToolBar.Button == ImGearARTMarkType.FREEHAND_LINE)
                        m_SelPoints.Add(new Point(e.X, e.Y));
                    break;

                default:
                    break;
            }

            // The update runs on every call, including idle hovering in the NONE state.
            m_PageView.Update();
        }

        /// <summary>
        /// Clearing CurMark closes any in-place text edit and raises its TEXT_EDIT notification;
        /// the action state and point list are left as they are.
        /// </summary>
        public override void Complete()
        {
            // Reset
            CurMark = null;
        }

        /// <summary>
        /// Any scroll cancels the gesture in progress. The static flag makes a nested OnScroll
        /// raised while the reset runs return at once; being static, it is shared by every instance
        /// of this class.
        /// </summary>
        internal override void OnScroll(object sender, EventArgs e)
        {
            if (bInOnScroll)
                return;

            bInOnScroll = true;

            SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.SELECT);

            bInOnScroll = false;
        }

        /// <summary>
        /// Orders points by X, then by Y, ascending. SetCursorRect and SetCursorPoint depend on
        /// this order to read handle zones by index after the device conversion.
        /// </summary>
        private class ImGearPointComparer : IComparer
        {
            int IComparer.Compare(Object x, Object y)
            {
                ImGearPoint ix = (ImGearPoint)x;
                ImGearPoint iy = (ImGearPoint)y;

                // Sort based on x.X and if equal
                // sort based on x.Y

                // Sort the X
                if (ix.X < iy.X)
                {
                    return -1;
                }
                if (ix.X > iy.X)
                {
                    return 1;
                }

                // if we get here ix.X == iy.X so look at
                // the ix.Y and iy.Y
                if (ix.Y < iy.Y)
                {
                    return -1;
                }
                if (ix.Y > iy.Y)
                {
                    return 1;
                }

                // ix.Y == iy.Y and ix.X == iy.X
                return 0;
            }
        }

        static bool bInOnScroll = false;
    }
}
