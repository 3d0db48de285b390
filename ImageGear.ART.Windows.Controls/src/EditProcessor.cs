/*
 * Turns mouse input on the page view into annotation edits: picking, moving, resizing, rubber-band
 * selecting and creating marks, plus in-place text editing and a right-click context menu.
 * MouseDown picks a tool-specific action and stores it in the action field. MouseMove clamps the
 * pointer to the view, feeds the shared mouse tracker and lets that action draw. MouseUp finishes
 * the action through ResetAction, which hands it the tracked points through Complete and clears
 * the tracker. UpdateCursor runs only while no action is open, and the cursor shape it leaves
 * decides on the next press whether a selected mark is moved or resized. Scrolling ends any open
 * action through the same ResetAction.
 */
using System;
using System.Linq;
using System.Windows;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Windows.Controls
{
    internal sealed class EditProcessor : Processor
    {
        /// <summary>
        /// The operation in progress between press and release, or null when idle; UpdateCursor
        /// does nothing while it is set.
        /// </summary>
        private Action action;
        /// <summary>
        /// In-place editor for a text mark, opened by a double-click on a text mark or right after
        /// a text mark is created; the next press ends it and drops it.
        /// </summary>
        private TextEdit textEdit;
        /// <summary>
        /// The open right-click menu, if any; the next press closes it, and the next right-button
        /// release over a mark replaces it.
        /// </summary>
        private MarkContextMenu contextMenu;

        public EditProcessor(Annotator annotator)
            : base(annotator)
        {
            // Starting through ResetAction clears the tracker and, when the reset-tool setting is
            // on, sets the tool to SELECT.
            ResetAction();
        }

        /// <summary>
        /// Sets the pointer shape for the current tool. For SELECT over a selected mark it starts
        /// from size-all and lets the mark's handles override it, and MouseDown later reads that
        /// shape to choose between move and resize.
        /// </summary>
        public override void UpdateCursor(double x, double y)
        {
            if (this.action != null)
                return;

            switch (Tool)
            {
                case ImGearARTMarkType.SELECT:
                    // HitTest returns a mark index, or a negative value when no mark is under the
                    // pointer.
                    int index = HitTest(x, y);
                    if (index < 0)
                    {
                        _cursor.SetDefault();
                        return;
                    }
                    else
                    {
                        // Handle cursors are offered only on selected marks. Unselected marks
                        // under the pointer get the default cursor.
                        if (!Page.MarkIsSelected(index))
                            _cursor.SetDefault();
                        if (Page.MarkIsSelected(index))
                        {
                            // Size-all is the fallback; a SetForPoint or SetForBounds call below
                            // replaces it when the pointer is on a handle, and returning at the
                            // first matching point keeps that handle.
                            _cursor.SetSizeAll();
                            ImGearARTMark mark = Page.MarkGet(index);
                            switch (mark.Type)
                            {
                                case ImGearARTMarkType.LINE:
                                    ImGearARTLine line = (ImGearARTLine)mark;
                                    // Point ids follow the mark's point order, 0 for start and 1
                                    // for end, and reach BeginResize later through
                                    // _cursor.PointID.
                                    if (_cursor.SetForPoint(Page, 0, line.StartPoint, x, y)) return;
                                    if (_cursor.SetForPoint(Page, 1, line.EndPoint, x, y)) return;
                                    break;
                                case ImGearARTMarkType.POLYLINE:
                                    ImGearARTPolyline polyline = (ImGearARTPolyline)mark;
                                    // Polylines and polygons offer a handle on each vertex, with
                                    // the vertex index as its point id.
                                    for (int i = 0; i < polyline.NumberOfPoints; i++)
                                        if (_cursor.SetForPoint(Page, i, polyline.GetPoint(i), x, y)) return;
                                    break;
                                case ImGearARTMarkType.POLYGON:
                                    ImGearARTPolygon polygon = (ImGearARTPolygon)mark;
                                    for (int i = 0; i < polygon.NumberOfPoints; i++)
                                        if (_cursor.SetForPoint(Page, i, polygon.GetPoint(i), x, y)) return;
                                    break;
                                case ImGearARTMarkType.RULER:
                                    ImGearARTRuler ruler = (ImGearARTRuler)mark;
                                    if (_cursor.SetForPoint(Page, 0, ruler.StartPoint, x, y)) return;
                                    if (_cursor.SetForPoint(Page, 1, ruler.EndPoint, x, y)) return;
                                    break;
                                case ImGearARTMarkType.PROTRACTOR:
                                    ImGearARTProtractor protractor = (ImGearARTProtractor)mark;
                                    // Protractor handles are numbered start 0, head 1, end 2.
                                    if (_cursor.SetForPoint(Page, 0, protractor.StartPoint, x, y)) return;
                                    if (_cursor.SetForPoint(Page, 1, protractor.HeadPoint, x, y)) return;
                                    if (_cursor.SetForPoint(Page, 2, protractor.EndPoint, x, y)) return;
                                    break;
                                case ImGearARTMarkType.TEXT:
                                    // Text gets the bounds handles first; when a callout exists,
                                    // its tip can then set the cursor as point 0. The tip is the
                                    // callout offset added to the text position, e.g. text at
                                    // (100, 50) with callout (20, -30) gives (120, 20).
                                    _cursor.SetForBounds(Page, mark.Bounds, x, y);
                                    ImGearARTText text = (ImGearARTText)mark;
                                    if (text.Callout != null)
                                        _cursor.SetForPoint(Page, 0, new ImGearPoint(text.X + text.Callout.X, text.Y + text.Callout.Y), x, y);
                                    break;
                                default:
                                    _cursor.SetForBounds(Page, mark.Bounds, x, y);
                                    break;
                            }
                        }
                    }
                    break;
                default:
                    // Every creation tool shows a crosshair.
                    _cursor.SetCross();
                    break;
            }
        }

        public override void MouseDown(double x, double y, bool isRightButton)
        {
           // Capturing keeps move and release events coming to the view while the pointer drags
           // outside it; MouseUp releases the capture.
           PageView.CaptureMouse();
            // Edit mark text.
            if (textEdit != null && textEdit.IsActive)
            {
                // A press anywhere commits an open text edit first and restarts tracking at the
                // press point.
                textEdit.EndEdit();
                textEdit = null;
                ResetAction();
                _mouseTracker.SetStart(x, y);
            }

            // Close and cleanup context menu;
            if (contextMenu != null && contextMenu.IsOpen)
            {
                contextMenu.IsOpen = false;
                contextMenu = null;
            }

            // A right-button press returns only after the text edit and menu are closed; the menu
            // itself opens on release in MouseUp.
            if (isRightButton)
                return;

            // The press is appended as a click point, which lets the tracker report a
            // double-click.
            _mouseTracker.Append(x, y, true);

            int index = HitTest(x, y);
            // A double-click on a text mark with the select tool ends any action and opens the
            // text editor instead of starting a drag.
            if (_mouseTracker.IsDoubleClick && Tool == ImGearARTMarkType.SELECT && index != -1)
            {
                ImGearARTMark mark = Page.MarkGet(index);
                ImGearARTText text = mark as ImGearARTText;
                if (mark != null && text != null)
                {
                    ResetAction();
                    textEdit = new TextEdit(Annotator, text, PageView, Page);
                    return;
                }
            }

            // A press while an action is still open, such as a polymark or protractor built click
            // by click, adds no new action; the release continues the open one.
            if (this.action == null)
            {
                switch (Tool)
                {
                    case ImGearARTMarkType.SELECT:
                        if (index != -1)
                        {
                            ImGearARTMark mark = Page.MarkGet(index);
                            // Without aggregate select, picking a mark clears the other
                            // selections; with it, the mark is added to them.
                            if (!IsAggregateSelect)
                                Page.SelectMarks(false);
                            Page.MarkSelect(mark, true);
                            Page.MarkBringToFront(mark);
                            // The cursor left by UpdateCursor decides the action. Size-all or
                            // default means the body was hit and starts a move from this point.
                            // Any other shape means a handle was hit and starts a resize with that
                            // handle's type and point id.
                            if (_cursor.IsSizeAll() || _cursor.IsDefault())
                            {
                                _cursor.SetSizeAll();
                                BeginMove();
                                _mouseTracker.SetStart(x, y);
                            }
                            else
                                BeginResize(mark, _cursor.ResizeType, _cursor.PointID);
                        }
                        else
                        {
                            // A press on empty page clears the selection and starts a rubber-band
                            // selection.
                            Page.SelectMarks(false);
                            BeginSelection();
                        }
                        PageView.UpdateAnnotations(true);
                        break;
                    default:
                        // Other tools clear the selection and start creating a mark of the tool's
                        // type.
                        Page.SelectMarks(false);
                        BeginCreation(Tool);
                        break;
                }
            }
        }

        public override void MouseUp(double x, double y, bool isRightButton)
        {
            // Releases the capture taken in MouseDown.
            PageView.ReleaseMouseCapture();
            if (isRightButton)
            {
                // Close current mark action.
                ResetAction();

                // The menu opens only over a mark. The mark is selected the same way as on a left
                // press, then the menu is placed at the release point in view coordinates.
                int index = HitTest(x, y);
                if (index != -1)
                {
                    ImGearARTMark mark = Page.MarkGet(index);
                    if (mark != null)
                    {
                        // Close existing context menu.
                        if (contextMenu != null && contextMenu.IsOpen)
                            contextMenu.IsOpen = false;
                        // Create and open new context menu.
                        contextMenu = new MarkContextMenu(PageView, Annotator);
                        contextMenu.Mark = mark;
                       
                        if (!IsAggregateSelect)
                            Page.SelectMarks(false);
                        Page.MarkSelect(mark, true);
                        PageView.UpdateAnnotations(true);

                        contextMenu.Page = Page;

                        Point pt = new Point(x, y);
                        contextMenu.Left = pt.X;
                        contextMenu.Top = pt.Y;
                        contextMenu.IsOpen = true;
                    }
                }
                return;
            }

            // A left release with no action in progress does nothing.
            if (this.action == null)
                return;

            // Passed to UpdateAnnotations; only image creation passes false.
            bool update = true;
            if (this.action is CreateAction)
            {
                CreateAction ca = this.action as CreateAction;
                // Polymarks gain a vertex on each single release and finish on a double-click once
                // the tracker holds at least three points; the last tracked point is dropped
                // before finishing.
                if (ca.IsPolymark)
                {
                    if (!_mouseTracker.IsDoubleClick || _mouseTracker.Points.Length < 3)
                    {
                        _mouseTracker.Track(x, y);
                        this.action.Draw(_mouseTracker.Points);
                        return;
                    }
                    else
                        _mouseTracker.RemoveLast();
                }
                // Freehand lines also drop the last tracked point before completing.
                if (ca.IsFreeLine)
                    _mouseTracker.RemoveLast();
                if (ca.IsImage)
                    update = false;
                // A protractor stays open while the tracker holds three or fewer points; a single
                // release adds the point, and a double-click only redraws.
                if (ca.IsProtractor && _mouseTracker.Points.Length <= 3)
                {
                    if (!_mouseTracker.IsDoubleClick)
                        _mouseTracker.Track(x, y);
                    this.action.Draw(_mouseTracker.Points);
                    return;
                }
            }
            
            // Every other release completes the action and clears the tracker.
            ResetAction();
            PageView.UpdateAnnotations(update);
        }

        public override void MouseMove(double x, double y)
        {
            // The view's extent as two corners, (0, 0) and its size truncated to whole units. The
            // pointer is clamped into it: with width 640.7, x = 700 becomes 640 and x = -5 becomes
            // 0.
            ImGearPoint[] points = new ImGearPoint[2];
            points[0].X = 0;
            points[0].Y = 0;
            points[1].X = (int)PageView.ActualWidth;
            points[1].Y = (int)PageView.ActualHeight;

            if (x < points[0].X)
                x = points[0].X;
            if (y < points[0].Y)
                y = points[0].Y;
            if (x > points[1].X)
                x = points[1].X;
            if (y > points[1].Y)
                y = points[1].Y;

            // The cursor is updated before tracking, and UpdateCursor returns at once while an
            // action runs.
            UpdateCursor(x, y);
            _mouseTracker.Track(x, y);
            if (this.action != null)
            {
                this.action.Draw(_mouseTracker.Points);
                if (this.action is CreateAction)
                {
                    CreateAction createAction = this.action as CreateAction;
                    // Freehand lines record each move as a point that is not a click, building the
                    // stroke.
                    if (createAction.MarkType == ImGearARTMarkType.FREEHAND_LINE)
                        _mouseTracker.Append(x, y, false);
                }
                // A move restarts tracking from the current point after each draw, so the next
                // draw works from here.
                if (this.action is MoveAction)
                    _mouseTracker.SetStart(x, y);
            }
        }

        internal override void OnScroll(object sender, EventArgs e)
        {
            // bInOnScroll is static, so the guard is shared by every EditProcessor; a scroll event
            // that arrives while ResetAction runs returns at once instead of resetting again.
            if (bInOnScroll)
                return;
            bInOnScroll = true;
            ResetAction();
            bInOnScroll = false;
        }


        private void BeginSelection()
        {
            // Each Begin method replaces the action without completing it; every caller runs only
            // when no action is open.
            this.action = new SelectAction(Annotator, Page);
        }

        private void BeginMove()
        {
            this.action = new MoveAction(Annotator, Page);
        }

        private void BeginResize(ImGearARTMark mark, ResizeType resizeType, int pointID)
        {
            this.action = new ResizeAction(Annotator, Page, mark, resizeType, pointID);
        }

        private void BeginCreation(ImGearARTMarkType markType)
        {
            // The handler is attached to each new action, so each creation reports its own mark.
            this.action = new CreateAction(Annotator, Page, markType);
            (this.action as CreateAction).CreateMark += new CreateAction.CreateMarkEventHandler(EditProcessor_CreateMark);
        }

        /// <summary>
        /// Opens the text editor on a newly created text mark so typing can start right away.
        /// </summary>
        void EditProcessor_CreateMark(object sender, CreateMarkEventArgs mce)
        {
            if (mce.Mark is ImGearARTText)
            {
                textEdit = new TextEdit(Annotator, (ImGearARTText)mce.Mark, PageView, Page);
            }
        }

        /// <summary>
        /// Hands the open action the tracked points through Complete before dropping it, then
        /// clears the tracker.
        /// </summary>
        private void ResetAction()
        {
            if (this.action != null)
            {
                this.action.Complete(_mouseTracker.Points);
                this.action = null;
            }
            _mouseTracker.Reset();

            // With the reset-tool setting on, every reset returns to SELECT, so a creation tool
            // makes one mark and then gives way to selection.
            if (Annotator.Settings.IsResetToolEnabled)
                Tool = ImGearARTMarkType.SELECT;
        }

        private static bool bInOnScroll = false;
    }
}
