/*
 * Handles mouse-driven editing of annotation marks on a page view: selecting, rubber-band
 * selecting, moving, resizing, creating marks with the toolbar's current tool, and opening text
 * editors or property dialogs. A state machine held in m_Action drives the flow: MouseDown picks
 * the next action, MouseMove applies drags and tracks the pointer, and MouseUp commits the result
 * and usually returns to NONE through SetAction. Per-type behaviour goes to a mark controller
 * looked up by mark name, which draws previews, creates marks, resizes them and picks cursors.
 * Pointer positions collect in inputPoints in view coordinates, and GetImagePoints converts them
 * to page coordinates before marks are built, moved or resized.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Windows.Forms;
using ImageGear.ART;
using ImageGear.ART.Forms.Processors.MarkControllers;
using ImageGear.ART.Forms.Processors.Helpers;

namespace ImageGear.ART.Forms.Processors
{
    /// <summary>
    /// Shares inputPoints, artPage, pageView, ToolBar and interactionLimiter with its base
    /// processor. m_Action changes only through SetAction, except where MouseMove promotes
    /// BEGIN_MOVE to MOVE directly and so skips SetAction's side effects.
    /// </summary>
    internal sealed class ImGearARTEditProcessor : ImGearARTProcessor
    {
        /// <summary>
        /// Current interaction state. SetAction compares it with the requested action before
        /// overwriting it, so leaving-state work such as PostResize after a resize can still run.
        /// </summary>
        private ImGearARTFormsAction m_Action;
        /// <summary>
        /// Formatting toolbar shown while a rich text mark is edited in place; the CurMark setter
        /// hides it when the edited mark is replaced.
        /// </summary>
        private ImGearARTRTFToolBar m_RTFToolBar;
        private ImGearARTForms m_ArtForms;
        /// <summary>
        /// Pen colour of the dotted rubber-band rectangle drawn while the action is SELECT.
        /// </summary>
        private Color m_SelectorColor = Color.White;
        // Controller used to process mouse events.
        private ImGearARTFormsMarkController currentMarkController = null;
        /// <summary>
        /// Scratch object for the current controller: ManageCursor writes the chosen cursor into it
        /// and Resize receives it. It is rebuilt whenever a different controller becomes current
        /// and set to null when none is found.
        /// </summary>
        private ImGearARTFormsMarkControllerData currentMarkControllerData = null;

        // Custom data to pass between mark controller methods DrawPreview() and CreateMark()
        private Object controllerCustomData;

        /// <summary>
        /// Any assignment, even of the same mark or of null, first ends in-place text editing on
        /// the outgoing mark and reports a TEXT_EDIT change. Callers assign null to close an open
        /// editor before they switch state.
        /// </summary>
        private ImGearARTMark CurMark {
            get {
                return currentMark; 
            }	set {
                 // The rich text branch hides its toolbar before EndEdit, so the toolbar does not
                 // outlive the edit. No branch checks whether the mark was actually being edited,
                 // so every text-capable mark gets EndEdit and a notification when replaced.
                 if (currentMark is ImGearARTRichText) {
                    if (m_RTFToolBar != null)
                        m_RTFToolBar.Hide();

                    ((ImGearARTRichText)CurMark).EndEdit(pageView);

                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                if (currentMark is ImGearARTText) {
                    ((ImGearARTText)CurMark).EndEdit(pageView);
                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                if (currentMark is ImGearARTTextCallout) {
                    ((ImGearARTTextCallout)CurMark).EndEdit(pageView);
                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                if (currentMark is ImGearARTTextFromFile) {
                    ((ImGearARTTextFromFile)CurMark).EndEdit(pageView);
                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                if (currentMark is ImGearARTTypedText) {
                    ((ImGearARTTypedText)CurMark).EndEdit(pageView);
                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                if (currentMark is ImGearARTTextStamp) {
                    ((ImGearARTTextStamp)CurMark).EndEdit(pageView);
                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                if (currentMark is ImGearARTNote) {
                    ((ImGearARTNote)CurMark).EndEdit(pageView);
                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                if (currentMark is ImGearARTPopupText) {
                    ((ImGearARTPopupText)CurMark).EndEdit(pageView);
                    if (ToolBar.NotifyModifyMark != null)
					{
						ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.TEXT_EDIT);
					}
                }
                // The new value is stored only after the branches above, because their casts read
                // CurMark, which must still return the outgoing mark.
                currentMark = value;
            }
        }


        public ImGearARTEditProcessor(ImGearPageView PageView, ImGearARTPage Page, ImGearARTForms ArtForms)
            : base(PageView, Page)
        {
            m_ArtForms = ArtForms;
            // Previews and the rubber band are drawn in this after-draw handler, on top of the
            // rendered page; Complete removes it again.
            PageView.AfterDrawEvent += new EventHandler<ImGearAfterDrawEventArgs>(PageView_AfterDrawEvent);
            // Starting in NONE also creates the first inputPoints array, which MouseMove and
            // MouseDown index into.
            this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
            HidePopups();
        }

        /// <summary>
        /// Re-applies a selected encryption mark after it has been moved or resized. It encrypts
        /// the page region again unless its bounds intersect another applied encryption mark, and
        /// in that case it decrypts the mark instead. Marks of other types, unselected marks and a
        /// null page are ignored. Example: when mark A is dragged onto applied mark B, the
        /// intersection test sets bFlag and A is decrypted rather than encrypted over B.
        /// </summary>
        private void SmartEncrypt(ImGearARTMark Encryption, ImGearPage Page)
        {
            if (Encryption.Type != ImGearARTMarkType.Encryption) return;
            if (!artPage.MarkIsSelected(Encryption)) return;

            if (Page == null) return;
            bool bFlag = false;
            ImGearARTEncryption Encr = (ImGearARTEncryption)Encryption;
            foreach (ImGearARTMark Mark in artPage)
            {
                if (Mark.Type != ImGearARTMarkType.Encryption) continue;
                ImGearARTEncryption EncrMark = (ImGearARTEncryption)Mark;
                // The mark being checked is skipped so it cannot count as overlapping itself.
                if (EncrMark == Encr) continue;
                if (!EncrMark.Applied) continue;

                if (EncrMark.Bounds.Intersect(Encr.Bounds))
                {
                    bFlag = true;
                    break;
                }
            }


            if (!bFlag)
                Encr.Encrypt(Page);
            else
                Encr.Decrypt();
        }

        /// <summary>
        /// Picks the pointer shape while the mouse moves with no button pressed. The result matters
        /// later: MouseDown treats SizeAll or Arrow as a request to move and any other cursor a
        /// controller sets as a request to resize.
        /// </summary>
        public override void SetCursor(int X, int Y)
        {
            // An armed toolbar tool always shows a crosshair, whatever lies under the pointer.
            if (ToolBar.Button != ImGearARTMarkType.None)
            {
                pageView.Cursor = Cursors.Cross;
                return;
            }

            // A negative index means no mark is under the pointer.
            int idx = HitTest(X, Y);
            if (idx < 0)
            {
                pageView.Cursor = Cursors.Arrow;
                return;
            }

            // When the display's internal page is an ImGearARTPage, the hovered mark gets
            // controller cursors even when it is not selected.
            bool isScrollableFlag = pageView.Display != null && pageView.Display.InternalARTPage is ImGearARTPage;
            if (artPage.MarkIsSelected(idx) || isScrollableFlag)
            {
                ImGearARTMark curMark = artPage.MarkGet(idx);
                // Looking up the controller here also makes it current, and RESIZE later uses that
                // controller without another lookup.
                UpdateCurrentMarkController(curMark);

                // SizeAll is seeded as the default, so a click on a mark whose controller leaves
                // the cursor alone starts a move.
                if (currentMarkControllerData != null)
                currentMarkControllerData.Cursor = System.Windows.Forms.Cursors.SizeAll;
                
                if (currentMarkController != null)
                {
                    currentMarkController.ManageCursor(curMark, new ImGearPoint(X, Y), currentMarkControllerData);
                    // When no controller is registered for the mark's name, the cursor is left as
                    // it was.
                    PageView.Cursor = currentMarkControllerData.Cursor;
                }
            }
            else
            {
                pageView.Cursor = Cursors.Arrow;
            }

        }

        /// <summary>
        /// Reports whether ART3 behaviour is active; MouseUp uses the answer to build freehand
        /// drawings as polyline marks. With no built-in toolbar the answer is true.
        /// </summary>
        private static bool IsArt30(ImGearARTForms artForms)
        {
            // At present, this function only supports ToolBar.radART3
            // In the future, if we implement other toolbars, the 
            // function will have to be amended.
            
            if (artForms.ToolBar == null)
            {
                // Assume this is a user-defined toolbar and we are using ART3
                return true;
            }

            if (artForms.ToolBar.radART3.Checked)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Produces the key for looking up a mark controller: a custom mark's own UserType,
        /// otherwise the fixed name from ResolveMarkName, which is empty for unmapped types.
        /// </summary>
        private static string GetUserType(ImGearARTMark mark)
        {
            string result = string.Empty;
           
            if (mark is ImGearARTCustomMark)
            {
                result = ((ImGearARTCustomMark)mark).UserType;
            }
            else
            {
                result = ResolveMarkName(mark.Type);
            }
            return result;
        }

        /// <summary>
        /// Opens the controller's property window for CurMark as a modal dialog owned by the page
        /// view, and sends an ATTRIBUTE_CHANGE notification when it closes with OK. CurMark is then
        /// cleared, which also ends any text editing on it. If no controller matches the mark's
        /// name, nothing happens and CurMark is kept.
        /// </summary>
        private void LoadARTMarkAttrsDialog(System.Object sender, System.EventArgs e)
        {
            ImGearARTFormsMarkController controller = ImGearARTFormsMarkController.GetCustomController(GetUserType(CurMark));
            if (controller != null)
            {
                Form dialog = controller.GetPropertiesWindow(CurMark, pageView);
                if (dialog.ShowDialog(pageView) == System.Windows.Forms.DialogResult.OK)
                {
                    if (ToolBar.NotifyModifyMark != null)
                    {
                        ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.ATTRIBUTE_CHANGE);
                    }
                }
                dialog.Dispose();

                CurMark = null;
            }
        }

        /// <summary>
        /// Selected marks are gathered first, so the page is changed only after its enumeration has
        /// finished. Clearing CurMark afterwards closes any editor left on a mark that was cut.
        /// </summary>
        private void CutSelectedMarks(System.Object sender, System.EventArgs e)
        {
            ArrayList Sel  = new ArrayList();

            foreach(ImGearARTMark Mark in artPage){
                if(artPage.MarkIsSelected(Mark)){
                    Sel.Add(Mark);
                }
            }
            artPage.CutMarks(Sel);

            CurMark = null;

			pageView.Update();
        }
        
        /// <summary>
        /// Copy leaves CurMark untouched, unlike cut and delete, because the copied marks stay on
        /// the page.
        /// </summary>
        private void CopySelectedMarks(System.Object sender, System.EventArgs e)
        {
            ArrayList Sel  = new ArrayList();

            foreach(ImGearARTMark Mark in artPage){
                if(artPage.MarkIsSelected(Mark)){
                    Sel.Add(Mark);
                }
            }
            
            artPage.CopyMarks(Sel);

			pageView.Update();
        }

        /// <summary>
        /// Each selected mark is reported to NotifyDeleteMark while it is still on the page;
        /// RemoveMarks then removes the whole batch at once.
        /// </summary>
        private void DeleteSelectedMarks(System.Object sender, System.EventArgs e)
        {
            ArrayList Sel  = new ArrayList();

            foreach(ImGearARTMark Mark in artPage){
                if(artPage.MarkIsSelected(Mark)){
                    Sel.Add(Mark);

					 if (ToolBar.NotifyDeleteMark != null)
					 {
						ToolBar.NotifyDeleteMark(artPage, Mark);
					 }
                }
            }
            
            artPage.RemoveMarks(Sel);

            CurMark = null;
			pageView.Update();
        }

        /// <summary>
        /// Acts on CurMark, which a right-click in MouseDown sets to the clicked mark before the
        /// menu opens; only that mark changes z-order, not the whole selection.
        /// </summary>
        private void BringToFrontSelectedMark(System.Object sender, System.EventArgs e)
        {
            artPage.MarkBringToFront(CurMark);
			pageView.Update();
        }

        private void SendToBackSelectedMark(System.Object sender, System.EventArgs e)
        {
            artPage.MarkSendToBack(CurMark);
			pageView.Update();
        }
        
        /// <summary>
        /// Resolves a controller for a toolbar tool. None drops the controller at once; otherwise a
        /// non-empty custom name wins, and a null or empty one falls back to the built-in name for
        /// the type.
        /// </summary>
        private void UpdateCurrentMarkController(ImGearARTMarkType markType, string customMarkName)
        {
            if (markType == ImGearARTMarkType.None)
            {
                currentMarkController = null;
                return;
            }

            string markName = customMarkName;
            if (markName == null || markName.Length == 0)
            {
                markName = ResolveMarkName(markType);
            }
            
            UpdateCurrentMarkController(markName); 
        }

        private void UpdateCurrentMarkController(ImGearARTMark mark)
        {
            string type = GetUserType(mark);
            UpdateCurrentMarkController(type); 
        }

        /// <summary>
        /// Looks up the controller and replaces the current one only when the lookup returns a
        /// different object, so hovering over several marks of one kind keeps the same controller
        /// data and cursor. A new controller gets fresh data that carries the current custom data;
        /// a failed lookup clears both.
        /// </summary>
        private void UpdateCurrentMarkController(string userType)
        {
            ImGearARTFormsMarkController newMarkController = ImGearARTFormsMarkController.GetCustomController(userType);
            if (newMarkController != currentMarkController)
            {
                currentMarkController = newMarkController;
                if (newMarkController != null)
                {
                    currentMarkControllerData = new ImGearARTFormsMarkControllerData(this.m_ArtForms, this.controllerCustomData);
                    UpdatePolymarkTemplateClosedState();
                }
                else
                {
                    currentMarkControllerData = null;
                    controllerCustomData = null;
                }
            }                     
        }

        /// <summary>
        /// When the freehand or polyline controller becomes current, copies that template's closed
        /// flag into the forms object, or false when the template is unset. Any other controller
        /// leaves the flag as it was.
        /// </summary>
        private void UpdatePolymarkTemplateClosedState()
        {
            if (currentMarkController is FreehandController)
            {
                m_ArtForms.PolyMarkCurrentTemplateClosed = false;
                if (m_ArtForms.Templates.Freehand != null)
                {
                    m_ArtForms.PolyMarkCurrentTemplateClosed = m_ArtForms.Templates.Freehand.IsClosed;
                }
            }
            else if (currentMarkController is PolylineController)
            {
                m_ArtForms.PolyMarkCurrentTemplateClosed = false;
                if (m_ArtForms.Templates.Polyline != null)
                {
                    m_ArtForms.PolyMarkCurrentTemplateClosed = m_ArtForms.Templates.Polyline.IsClosed;
                }
            }            
        }

        /// <summary>
        /// Maps built-in mark types to the names that controllers are registered under. A type with
        /// no case here, None included, yields an empty string, and that empty name is then passed
        /// to GetCustomController.
        /// </summary>
        private static string ResolveMarkName(ImGearARTMarkType markType)
        {
            string result = "";
            switch (markType)
            {
                case ImGearARTMarkType.Audio: result = "Audio"; break;
                case ImGearARTMarkType.Button: result = "Button"; break;
                case ImGearARTMarkType.Image: result = "Image"; break;
                case ImGearARTMarkType.ImageEmbedded: result = "ImageEmbedded"; break;
                case ImGearARTMarkType.ImageReference: result = "ImageReference"; break;
                case ImGearARTMarkType.Encryption: result = "Encryption"; break;
                case ImGearARTMarkType.Hotspot: result = "Hotspot"; break;
                case ImGearARTMarkType.Rectangle: result = "Rectangle"; break;
                case ImGearARTMarkType.FilledRectangle: result = "FilledRectangle"; break;
                case ImGearARTMarkType.HollowRectangle: result = "HollowRectangle"; break;
                case ImGearARTMarkType.Highlighter: result = "Highlighter"; break;
                case ImGearARTMarkType.Redaction: result = "Redaction"; break;
                case ImGearARTMarkType.Ellipse: result = "Ellipse"; break;
                case ImGearARTMarkType.FilledEllipse: result = "FilledEllipse"; break;
                case ImGearARTMarkType.HollowEllipse: result = "HollowEllipse"; break;
                case ImGearARTMarkType.Line: result = "Line"; break;
                case ImGearARTMarkType.Arrow: result = "Arrow"; break;
                case ImGearARTMarkType.Ruler: result = "Ruler"; break;
                case ImGearARTMarkType.Protractor: result = "Protractor"; break;
                case ImGearARTMarkType.Polyline: result = "Polyline"; break;
                case ImGearARTMarkType.Polyruler: result = "Polyruler"; break;
                case ImGearARTMarkType.FreehandLine: result = "FreehandLine"; break;
                case ImGearARTMarkType.Polygon: result = "Polygon"; break;
                case ImGearARTMarkType.FilledPolygon: result = "FilledPolygon"; break;
                case ImGearARTMarkType.HollowPolygon: result = "HollowPolygon"; break;
                case ImGearARTMarkType.RichText: result = "RichText"; break;
                case ImGearARTMarkType.Text: result = "Text"; break;
                case ImGearARTMarkType.Callout: result = "Callout"; break;
                case ImGearARTMarkType.AttachANote: result = "AttachANote"; break;
                case ImGearARTMarkType.TextFromFile: result = "TextFromFile"; break;
                case ImGearARTMarkType.TextStamp: result = "TextStamp"; break;
                case ImGearARTMarkType.TypedText: result = "TypedText"; break;
                case ImGearARTMarkType.PinUpText: result = "PinUpText"; break;
                case ImGearARTMarkType.Point: result = "Point"; break;
                case ImGearARTMarkType.Curve: result = "Curve"; break;
                case ImGearARTMarkType.Custom: result = "Custom"; break;
                case ImGearARTMarkType.PopupText: result = "PopupText"; break;

            }
            return result;
        }

        /// <summary>
        /// Shortcut for transitions that carry no custom mark name.
        /// </summary>
        private void SetAction(ImGearARTFormsAction Action, ImGearARTMarkType Button)
        {
            SetAction(Action, Button, string.Empty);
        }

        /// <summary>
        /// Central state transition. Custom controller data is discarded whenever the action really
        /// changes, so data passed between DrawPreview and CreateMark does not leak from one
        /// gesture into the next. m_Action is written last, so the NONE branch can still see which
        /// action is being left.
        /// </summary>
        private void SetAction(ImGearARTFormsAction Action, ImGearARTMarkType Button, string userType)
        {
            if (m_Action != Action)
            {
                controllerCustomData = null;
            }

            switch (Action)
            {
                case ImGearARTFormsAction.NONE:
                    // Leaving a resize lets the controller finish on CurMark before CurMark is
                    // cleared below; the lookup with Button None then drops the controller.
                    if (m_Action == ImGearARTFormsAction.RESIZE) 
                    {
                        if(currentMarkController != null)
                        {
                            currentMarkController.PostResize(CurMark);
                        }
                        UpdateCurrentMarkController(Button, userType);
                    }
                    currentMarkController = null;

                    // A fresh point array discards the previous gesture. MouseMove keeps
                    // overwriting its last element, and MouseDown appends to it or sets its first.
                    inputPoints = new PointArray(interactionLimiter, 1);

                    // Clearing CurMark ends any text editing still in progress.
                    CurMark = null;

                    // Returns the toolbar to its select tool and gives keyboard focus back to the
                    // page view, so the tool is disarmed after each gesture that ends in NONE.
                    if (ToolBar != null)
                    {
                        if (ToolBar.Button != ImGearARTMarkType.None)
                        {
                            ToolBar.Button = ImGearARTMarkType.None;
                            ToolBar.btnSelect.Focus();
                        }

                        PageView.Focus();
                    }
                    break;
                // Moves shift marks directly rather than through a controller, so none is kept.
                case ImGearARTFormsAction.BEGIN_MOVE:
                case ImGearARTFormsAction.MOVE:
                    currentMarkController = null;
                    break;
                // CREATE looks up the controller for the chosen tool. SELECT and RESIZE keep the
                // current controller; for RESIZE that is the one SetCursor chose for the hovered
                // mark.
                case ImGearARTFormsAction.CREATE:
                    UpdateCurrentMarkController(Button, userType);
                    break;
            }
            m_Action = Action;
        }

        /// <summary>
        /// Converts the collected view-space points to page coordinates. When there are more than
        /// two points and the last two coincide, the last is dropped: (5,5),(20,20),(20,20) becomes
        /// two points, while two identical points are both kept.
        /// </summary>
        private ImGearPoint[] GetImagePoints()
        {
            int Count = inputPoints.Length;
            //if they last 2 drawn points are the same, drawn on the last point or start it 
            if(Count > 2 &&
                inputPoints[Count-1].X == inputPoints[Count-2].X &&
                inputPoints[Count-1].Y == inputPoints[Count-2].Y){
                Count--;
            }
			ImGearPoint[] Points = new ImGearPoint[Count];
            for(int i=0; i<Count; i++){
                Points[i].X = (int)inputPoints[i].X;
                Points[i].Y = (int)inputPoints[i].Y;
            }

			// The conversion writes the page coordinates back into Points, which is then returned.
			artPage.ConvertCoordinates(pageView, pageView.Display, graphics, ImGearCoordConvModes.v2p, Points);

            return Points;
        }

        /// <summary>
        /// Converts a collection of ImGearPoint objects into an array.
        /// Points lying within one pixel of the previously kept point are dropped.
        /// </summary>
        /// <param name="points">ImGearPoint collection to convert</param>
        /// <returns>An array of ImGearPoint.</returns>
        internal static ImGearPoint[] ToArrayFiltered(IEnumerable<ImGearPoint> points)
        {
            // filter the points to remove points that are too close to the previously kept point
            List<ImGearPoint> filteredPoints = new List<ImGearPoint>();
            // The sentinel lies far from ordinary coordinates, so the first point passes the
            // distance test.
            ImGearPoint lastPoint = new ImGearPoint(int.MaxValue, int.MaxValue);

            int threshold = 1;

            foreach (ImGearPoint nextPoint in points)
            {
                // A point is kept when it lies more than one unit from the last kept point on
                // either axis. Example: (0,0),(1,1),(2,0),(5,5) keeps (0,0),(2,0),(5,5); (1,1) is
                // within one unit of (0,0) on both axes.
                if (Math.Abs(lastPoint.X - nextPoint.X) > threshold ||
                    Math.Abs(lastPoint.Y - nextPoint.Y) > threshold)
                {
                    filteredPoints.Add(new ImGearPoint(nextPoint));
                    lastPoint = nextPoint;
                }
            }

            return filteredPoints.ToArray();
        }

        /// <summary>
        /// Draws the rubber band between the press point inputPoints[0] and the current pointer
        /// inputPoints[1], in view coordinates. The +1 makes the rectangle cover both end pixels;
        /// nothing is drawn until a second point exists.
        /// </summary>
        private void DrawSelector(Graphics gr)
        {
            if(inputPoints.Length > 1)
            {
                Pen pen = new Pen(m_SelectorColor);
                pen.DashStyle = DashStyle.Dot;
                gr.DrawRectangle(pen, Math.Min(inputPoints[0].X, inputPoints[1].X), Math.Min(inputPoints[0].Y, inputPoints[1].Y),
				   Math.Abs(inputPoints[1].X - inputPoints[0].X) + 1, Math.Abs(inputPoints[1].Y - inputPoints[0].Y) + 1);
            }
        }

        /// <summary>
        /// Runs after each repaint of the page view. During CREATE the controller draws a preview
        /// from the filtered points, once there are at least two, and any custom data the preview
        /// produced is stored so the later CreateMark call sees it. During SELECT the rubber band
        /// is drawn.
        /// </summary>
        private void PageView_AfterDrawEvent(object sender, ImGearAfterDrawEventArgs e)
        { 
            if (currentMarkController != null && m_Action == ImGearARTFormsAction.CREATE)
            {
                ImGearARTFormsPreviewData previewData = new ImGearARTFormsPreviewData(e.graphics, m_ArtForms, this.controllerCustomData); 
                // Preview points stay in view coordinates, unlike the creation paths, which
                // convert to page coordinates first.
                ImGearPoint[] pixelPoints = ToArrayFiltered(inputPoints.ToImGearArray());

                if (pixelPoints != null && pixelPoints.Length > 1)
                {
                    currentMarkController.DrawPreview(pixelPoints, previewData);
                }

                this.controllerCustomData = previewData.CustomData;
            }
            else if (m_Action == ImGearARTFormsAction.SELECT)
            {
                this.DrawSelector(e.graphics);
            }
        }

        /// <summary>
        /// Right button: in NONE it selects the hit mark and opens a context menu whose handlers
        /// act on CurMark or on the selection; in CREATE it abandons the unfinished mark. Left
        /// button: a single click appends the pointer to inputPoints and a double click removes the
        /// last point instead. The current action then decides whether to select, start a move or
        /// resize, begin creating, or try to complete a mark.
        /// </summary>
        public override void MouseDown(System.Object sender, MouseEventArgs e)
        {
            int idx = -1;

            switch (e.Button)
            {        
                case MouseButtons.Right:
                    switch (m_Action)
                    {
                        case ImGearARTFormsAction.NONE:
                            {
                                idx = HitTest(e.X, e.Y);
                                // A right-click on empty space does nothing.
                                if(idx == -1)
                                    return;

                                CurMark = artPage.MarkGet(idx);

                                // Without aggregate selection the right-clicked mark becomes the
                                // only selected mark, so menu commands on the selection act on it
                                // alone.
                                if(!this.AggregateSelect)
                                    artPage.SelectMarks(false);
								
                                artPage.MarkSelect(CurMark, true);

                                if (this.CurMark is ImGearARTPopupText)
                                {
                                    ((ImGearARTPopupText)(this.CurMark)).IsOpen = true;
                                }

								pageView.Update();

                                // Cancel has no handler; choosing it only closes the menu.
                                ContextMenu Menu = new ContextMenu();
                                Menu.MenuItems.Add("Cut", new EventHandler(this.CutSelectedMarks));
                                Menu.MenuItems.Add("Copy", new EventHandler(this.CopySelectedMarks));
                                Menu.MenuItems.Add("Delete", new EventHandler(this.DeleteSelectedMarks));
                                Menu.MenuItems.Add("-");
                                Menu.MenuItems.Add("BringToFront", new EventHandler(this.BringToFrontSelectedMark));
                                Menu.MenuItems.Add("SendToBack", new EventHandler(this.SendToBackSelectedMark));
                                Menu.MenuItems.Add("-");
                                Menu.MenuItems.Add("Properties", new EventHandler(this.LoadARTMarkAttrsDialog));
                                Menu.MenuItems.Add("-");
                                Menu.MenuItems.Add("Cancel");

                                Menu.Show(PageView, new System.Drawing.Point(e.X, e.Y));
                            }
                            break;
                        case ImGearARTFormsAction.CREATE:
                            // A right-click during creation drops the unfinished mark and its
                            // points.
                            this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
							pageView.Update();
                            break;
                        default:
                            break;
                    }
                    break;
                case MouseButtons.Left:
                    // For the multi-click tools, a click near an earlier vertex may roll back a
                    // loop instead; when PolyMarkCorrection cuts points, the click itself is not
                    // added.
                    if (e.Clicks == 1)
                    {
                        if (m_Action == ImGearARTFormsAction.CREATE)
                        {                            
                            // polyline/polygon/polyruler/curve/filled/filled_polygon/hollow_polygon
                            if 
                                (
                                    ToolBar.Button == ImGearARTMarkType.Polygon ||
                                    ToolBar.Button == ImGearARTMarkType.Polyline ||
                                    ToolBar.Button == ImGearARTMarkType.Polyruler ||
                                    ToolBar.Button == ImGearARTMarkType.Curve ||
                                    ToolBar.Button == ImGearARTMarkType.FilledPolygon ||
                                    ToolBar.Button == ImGearARTMarkType.HollowPolygon
                                )
                            {                            
                                if (!this.PolyMarkCorrection(e.X, e.Y))
                                {
                                    inputPoints.Add(new System.Drawing.Point(e.X, e.Y));                                   
                                }
                            }
                            else
                            {
                                inputPoints.Add(new System.Drawing.Point(e.X, e.Y));
                            }
                        }
                        else
                        {
                            inputPoints.Add(new System.Drawing.Point(e.X, e.Y));
                        }                        
                    }
                    else
                    {
                        inputPoints.RemoveLast();
                    }

                    switch (m_Action)
                    {
                        case ImGearARTFormsAction.NONE:
                            {
                                // With no tool armed a click selects, moves or resizes; with a
                                // tool armed it starts CREATE.
                                if (ToolBar.Button == ImGearARTMarkType.None)
                                {
                                    idx = HitTest(e.X, e.Y);
                                    // Every click closes open popups, and a hit popup text mark is
                                    // then reopened below.
                                    HidePopups();
                                    if (idx != -1)
                                    {
                                        CurMark = artPage.MarkGet(idx);
                                        if(!this.AggregateSelect)
                                            artPage.SelectMarks(false);

                                        ImGearARTPopupText popupText = this.CurMark as ImGearARTPopupText;
                                        if (popupText != null)
                                        {
                                            popupText.IsOpen = true;
                                        }
 
                                        artPage.MarkSelect(CurMark, true);
                                        // Each selection click raises the clicked mark to the top
                                        // of the z-order.
                                        artPage.MarkBringToFront(CurMark);

                                        // A double click starts in-place editing for text-bearing
                                        // types and opens the property dialog for the others.
                                        // CurMark keeps the mark, so a later change of CurMark
                                        // ends the edit.
                                        if (e.Clicks == 2) // Handle double click here
                                        {                                                
                                            switch (CurMark.Type)
                                            {
                                                case ImGearARTMarkType.RichText:
                                                    m_RTFToolBar = new ImGearARTRTFToolBar(PageView, ((ImGearARTRichText)CurMark));
                                                    m_RTFToolBar.Show();
                                                    ((ImGearARTRichText)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;
                                                case ImGearARTMarkType.Text:
                                                    ((ImGearARTText)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;
                                                case ImGearARTMarkType.Callout:
                                                    ((ImGearARTTextCallout)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;
                                                case ImGearARTMarkType.AttachANote:
                                                    ((ImGearARTNote)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;
                                                case ImGearARTMarkType.TextFromFile:
                                                    ((ImGearARTTextFromFile)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;
                                                case ImGearARTMarkType.TextStamp:
                                                    ((ImGearARTTextStamp)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;
                                                case ImGearARTMarkType.TypedText:
                                                    ((ImGearARTTypedText)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;
                                                case ImGearARTMarkType.PopupText:
                                                    ((ImGearARTPopupText)(CurMark)).BeginEdit(pageView, pageView.Display);
                                                    break;

                                                default:
                                                    LoadARTMarkAttrsDialog(sender, e);
                                                    break;
                                            }
                                        }
                                        else if (pageView.Cursor == Cursors.SizeAll || pageView.Cursor == Cursors.Arrow)
                                        {
                                            pageView.Cursor = Cursors.SizeAll;
                                            this.SetAction(ImGearARTFormsAction.BEGIN_MOVE, ImGearARTMarkType.None);

                                            // inputPoints[0] holds the press point as the origin
                                            // of the first move delta.
                                            inputPoints[0] = new System.Drawing.Point(e.X, e.Y);
                                        }
                                        else
                                        {
                                            this.SetAction(ImGearARTFormsAction.RESIZE, ImGearARTMarkType.None);
                                        }
                                    }
                                    else
                                    {
                                        // A click outside the allowed interaction area only resets
                                        // to NONE.
                                        if (interactionLimiter.IsPointOutOfArea(new System.Drawing.Point(e.X, e.Y)))
                                        {
                                            this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                        }
                                        else
                                        {
                                            artPage.SelectMarks(false);

                                            // When the display's internal page is an
                                            // ImGearARTPage, a click on empty space only clears
                                            // the selection and no rubber band starts.
                                            if ((pageView.Display != null) && (pageView.Display.InternalARTPage is ImGearARTPage))
                                            {
                                                this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                            }
                                            else
                                            {
                                                this.SetAction(ImGearARTFormsAction.SELECT, ImGearARTMarkType.None);
                                            }
                                        }
                                    }

                                    pageView.Update();
                                }
                                else
                                {
                                    artPage.SelectMarks(false);
                                    HidePopups();
                                    // The click begins a new mark of the toolbar's type and custom
                                    // name; its point was already appended above as the first
                                    // vertex.
                                    this.SetAction(ImGearARTFormsAction.CREATE, ToolBar.Button, ToolBar.UserType);
                                }
                            }
                            break;
                        // Each further press offers every point so far to the controller. If it
                        // accepts both the raw and the filtered points, the mark is built on this
                        // press, which completes click-based shapes. If it rejects the raw points,
                        // creation simply goes on; if it accepts the raw points but rejects the
                        // filtered ones, the gesture is abandoned.
                        case ImGearARTFormsAction.CREATE:
                            {                                
                                ImGearARTMark mark = null;
                                
                                ImGearPoint[] Points = GetImagePoints();
                                HidePopups();

                                if (currentMarkController != null)
                                {
                                    ImGearARTFormsMouseEventArgs eventArgs =  new ImGearARTFormsMouseEventArgs(null, e);
                                    ImGearARTFormsCreateMarkData createMarkData = new ImGearARTFormsCreateMarkData(eventArgs, m_ArtForms, this.controllerCustomData);
                                    if (currentMarkController.CanCreateMark(Points, createMarkData))
                                    {
                                        ImGearPoint[] filteredPoints = ToArrayFiltered(Points);
                                        if (currentMarkController.CanCreateMark(filteredPoints, createMarkData))
                                        {
                                            mark = currentMarkController.CreateMark(filteredPoints, createMarkData);
                                        }
                                        else
                                        {
                                            mark = null;
                                            this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
											pageView.Update();
                                        }                                     
                                    }

                                    // The controller's custom data is kept for the next preview or
                                    // create call.
                                    this.controllerCustomData = createMarkData.CustomData;
                                }

                                if (mark != null)
                                {
                                    // Steps on success: pre-create notification, a cancellable
                                    // creating event, insertion in page coordinates, selection
                                    // when Edit access is granted, return to NONE, repaint, then
                                    // the created notifications.
                                    if (ToolBar.NotifyPreCreateMark != null)
                                    {
                                        ToolBar.NotifyPreCreateMark(artPage, mark);
                                    }

                                    ImGearARTFormsMarkCreatingEventArgs eventArgs = new ImGearARTFormsMarkCreatingEventArgs(mark);
                                    m_ArtForms.FireMarkCreatingkEvent(eventArgs);
                                    // A cancelled creating event discards the mark without adding
                                    // it.
                                    if (eventArgs.Cancel)
                                    {
                                        this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
										pageView.Update();
                                        return;
                                    }

                                    try
                                    {
                                        // AddMark returns an index, and the mark is read back from
                                        // the page at that index for the steps that follow.
                                        mark = artPage.MarkGet(artPage.AddMark(mark, ImGearARTCoordinatesType.Page));
                                    }
                                    catch (ImGearARTAccessDeniedException)
                                    {
                                        this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
										pageView.Update();
                                        return;
                                    }

                                    // Without an access controller the new mark is always
                                    // selected; with one, only when editing is allowed.
                                    if (artPage.AccessController == null || artPage.AccessController.IsAccessAllowed(ImGearARTAccessRights.Edit))
                                    {
                                        artPage.MarkSelect(mark, true);
                                    }

                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);

                                    pageView.Update();

                                    if (ToolBar.NotifyCreateMark != null)
                                    {
                                        ToolBar.NotifyCreateMark(artPage, mark);
                                    }

                                    ImGearARTFormsMarkCreatedEventArgs eventArgsCreated = new ImGearARTFormsMarkCreatedEventArgs(mark);
                                    m_ArtForms.FireMarkCreatedkEvent(eventArgsCreated);
                                }
                            }                            
                            break;
                        case ImGearARTFormsAction.SELECT:
                            break;
                    }
                    break;
            }
        }

        /// <summary>
        /// Finishes the current gesture. A press without a drag ends the pending move, moves and
        /// resizes re-apply encryption and send notifications, CREATE tries to build the mark from
        /// the collected points, and SELECT selects marks inside the rubber band. CREATE stays
        /// active when Create access is denied or the controller does not yet accept the points, so
        /// multi-point tools keep collecting.
        /// </summary>
        public override void MouseUp(System.Object sender, MouseEventArgs e)
        {           
            ImGearPoint[] Points = null;

            switch (m_Action)
            {
                // A press on a mark followed by a release without movement only returns to NONE.
                case ImGearARTFormsAction.BEGIN_MOVE:
                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                    pageView.Update();
                    break;
                case ImGearARTFormsAction.MOVE:
                    // The first pass decrypts every selected encryption mark before the second
                    // pass lets SmartEncrypt decide, mark by mark, whether to encrypt again.
                    foreach (ImGearARTMark mark in artPage)
                    {
                        if ((mark.Type == ImGearARTMarkType.Encryption) && artPage.MarkIsSelected(mark))
                            ((ImGearARTEncryption)mark).Decrypt();
                    }
                    foreach (ImGearARTMark mark in artPage)
                    {
                        if ((mark.Type == ImGearARTMarkType.Encryption) && artPage.MarkIsSelected(mark))
                            this.SmartEncrypt(mark, PageView.Page);
                    }
                    // Only CurMark is reported, even when several selected marks moved.
                    if (ToolBar.NotifyModifyMark != null && this.CurMark != null)
                        {
                            ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.MOVE);
                        }

                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                    pageView.Update();
                    break;
                case ImGearARTFormsAction.RESIZE:
                    // After a resize only CurMark, the mark being resized, gets its encryption
                    // re-applied.
                    this.SmartEncrypt(CurMark, PageView.Page);
                    if (ToolBar.NotifyModifyMark != null)
                    {
                        ToolBar.NotifyModifyMark(artPage, CurMark, ImGearARTModifyReason.RESIZE);
                    }
                        this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                    pageView.Update();
                    break;
                case ImGearARTFormsAction.CREATE:
                    {
                        ImGearARTMark mark = null;
                        // Without Create access the release is ignored and the action stays
                        // CREATE.
                        if (artPage.AccessController != null && artPage.AccessController.IsAccessAllowed(ImGearARTAccessRights.Create) == false)
                        {
                            return;
                        }

                        Points = GetImagePoints();

                        if (currentMarkController != null)
                        {
                            ImGearARTFormsMouseEventArgs eventArgs = new ImGearARTFormsMouseEventArgs(null, e);
                            ImGearARTFormsCreateMarkData createMarkData = new ImGearARTFormsCreateMarkData(eventArgs, m_ArtForms, this.controllerCustomData);
                            if (currentMarkController.CanCreateMark(Points, createMarkData))
                            {
                                ImGearPoint[] filteredPoints = ToArrayFiltered(Points);
                                if (currentMarkController.CanCreateMark(filteredPoints, createMarkData))
                                {
                                    // In ART3 mode a freehand gesture is built by the Polyline
                                    // controller from the same filtered points, so it becomes a
                                    // polyline mark. If no Polyline controller is registered, mark
                                    // stays null and nothing is added.
                                    if (this.currentMarkController is FreehandController && IsArt30(this.m_ArtForms))
                                    {
                                        ImGearARTFormsMarkController polylineController = ImGearARTFormsMarkController.GetCustomController("Polyline");
                                        if (polylineController != null)
                                        {
                                            mark = polylineController.CreateMark(filteredPoints, createMarkData);
                                        }
                                    }
                                    else 
                                    {
                                        mark = currentMarkController.CreateMark(filteredPoints, createMarkData);
                                    }
                                }
                                else 
                                {
                                    mark = null;
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
									pageView.Update();
                                }
                            }
                            this.controllerCustomData = createMarkData.CustomData;
                        }

                        // The steps mirror those in MouseDown, except that the mark inserted is
                        // the one carried by the creating event's arguments.
                        if (mark != null)
                        {

                            if (ToolBar.NotifyPreCreateMark != null)
                            {
                                ToolBar.NotifyPreCreateMark(artPage, mark);
                            }

                            ImGearARTFormsMarkCreatingEventArgs eventArgsCreating = new ImGearARTFormsMarkCreatingEventArgs(mark);
                            m_ArtForms.FireMarkCreatingkEvent(eventArgsCreating);
                            if (eventArgsCreating.Cancel)
                            {
                                this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                pageView.Update();
                                return;
                            }

                            try
                            {
                                mark = artPage.MarkGet(artPage.AddMark(eventArgsCreating.Mark, ImGearARTCoordinatesType.Page));
                            }
                            catch (ImGearARTAccessDeniedException)
                            {
                                this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                pageView.Update();
                                // Leaving the switch here skips selection, editing and the created
                                // notifications.
                                break;
                            }

                            if (artPage.AccessController == null || artPage.AccessController.IsAccessAllowed(ImGearARTAccessRights.Edit))
                            {
                                artPage.MarkSelect(mark, true);
                            }

                            // Follow-up steps depend on the tool: an encryption mark is applied to
                            // the page at once, and text-bearing marks are deselected and opened
                            // for editing. SetAction runs before BeginEdit because its CurMark =
                            // null would otherwise end the new editor at once; CurMark is set
                            // afterwards so that its next change closes the editor.
                            switch (ToolBar.Button)
                            {
                                case ImGearARTMarkType.Encryption:
                                    ((ImGearARTEncryption)(mark)).Encrypt(PageView.Page);
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    break;
                                case ImGearARTMarkType.RichText:
                                    artPage.MarkSelect(mark, false);
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    m_RTFToolBar = new ImGearARTRTFToolBar(PageView, ((ImGearARTRichText)mark));
                                    m_RTFToolBar.Show();
                                    ((ImGearARTRichText)(mark)).BeginEdit(pageView, pageView.Display);
                                    CurMark = mark;
                                    break;
                                case ImGearARTMarkType.Text:
                                    artPage.MarkSelect(mark, false);
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    ((ImGearARTText)(mark)).BeginEdit(pageView, pageView.Display);
                                    CurMark = mark;
                                break;
                                case ImGearARTMarkType.Callout:
                                    artPage.MarkSelect(mark, false);
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    ((ImGearARTTextCallout)(mark)).BeginEdit(pageView, pageView.Display);
                                    CurMark = mark;
                                    break;
                                case ImGearARTMarkType.AttachANote:
                                    artPage.MarkSelect(mark, false);
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    ((ImGearARTNote)(mark)).BeginEdit(pageView, pageView.Display);
                                    CurMark = mark;
                                    break;
                                case ImGearARTMarkType.TypedText:
                                    artPage.MarkSelect(mark, false);
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    ((ImGearARTTypedText)(mark)).BeginEdit(pageView, pageView.Display);
                                    CurMark = mark;
                                    break;
                                case ImGearARTMarkType.PopupText:
                                    artPage.MarkSelect(mark, false);
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    ((ImGearARTPopupText)(mark)).BeginEdit(pageView, pageView.Display);
                                    CurMark = mark;
                                    break;

                                // TextFromFile and TextStamp marks are not opened for editing
                                // after creation, although a double click opens them later.
                                default:
                                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
                                    break;
                            }

                            pageView.Update();

                            if (ToolBar.NotifyCreateMark != null)
                            {
                                ToolBar.NotifyCreateMark(artPage, mark);
                            }

                            ImGearARTFormsMarkCreatedEventArgs eventArgsCreated = new ImGearARTFormsMarkCreatedEventArgs(mark);
                            m_ArtForms.FireMarkCreatedkEvent(eventArgsCreated);
                        }
                    }
                    break;
                // The rubber band's two points are converted to page coordinates before marks are
                // compared with them.
                case ImGearARTFormsAction.SELECT:
                    Points = GetImagePoints();
                    
                    foreach(ImGearARTMark mark in artPage){
                        // A band with fewer than two points selects nothing.
                        if(Points.Length <= 1){
                            continue;
                        }

                        // Only marks wholly inside the band are selected. Example: the band
                        // (0,0)-(100,100) selects a mark bounded by (10,10)-(90,90) but not one
                        // bounded by (10,10)-(110,90).
                        if(mark.Bounds.Left >= Math.Min(Points[0].X, Points[1].X) &&
                            mark.Bounds.Top >= Math.Min(Points[0].Y, Points[1].Y) &&
                            mark.Bounds.Right <= Math.Max(Points[0].X, Points[1].X) &&
                            mark.Bounds.Bottom <= Math.Max(Points[0].Y, Points[1].Y))
                        {
                            artPage.MarkSelect(mark, true);
                        }
                    }
                    
                    this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);
					pageView.Update();
                    break;
            }            
        }

        /// <summary>
        /// Tracks the pointer. With no button pressed it refreshes the cursor, and on every call it
        /// overwrites the last input point, so previews and the rubber band follow the mouse. In
        /// NONE it returns before any repaint.
        /// </summary>
        public override void MouseMove(System.Object sender, MouseEventArgs e)
        {            
            if (e.Button == MouseButtons.None)
            {
                this.SetCursor(e.X, e.Y);
            }
            // This keeps inputPoints[Length-1] at the pointer, so in a two-point gesture [0] is
            // the origin and [1] the current position.
            inputPoints[inputPoints.Length - 1] = new System.Drawing.Point(e.X, e.Y);

			IImGearRectangle RectToUpdate = null;
			
            switch (m_Action)
            {
                case ImGearARTFormsAction.NONE:
					return;
                case ImGearARTFormsAction.BEGIN_MOVE:
                case ImGearARTFormsAction.MOVE:
                {
                    // The first movement turns a pending BEGIN_MOVE into MOVE directly, without
                    // SetAction, so custom data is not reset; MouseUp then treats the gesture as a
                    // real move.
                    m_Action = ImGearARTFormsAction.MOVE;
                    ImGearPoint[] Points = GetImagePoints(); 
                    int dx = 0, dy = 0;
                    IImGearRectangle BoundsAll = null, BoundsTemp;
                    if (Points.Length > 1)
                    {
                        // The delta is measured in page coordinates between origin and pointer.
                        // Example: origin (100,100) and pointer (105,98) at a one-to-one view
                        // scale give dx = 5 and dy = -2.
                        dx = Points[1].X - Points[0].X;
                        dy = Points[1].Y - Points[0].Y;

                        // The union of the render bounds of all selected marks is used both to
                        // limit the move and to work out the repaint area.
                        foreach (ImGearARTMark moveMark in artPage) 
                        {
                            if (artPage.MarkIsSelected(moveMark))
                            {
                                BoundsTemp = moveMark.GetRenderBounds(PageView.Display);
                                if (BoundsAll != null)
                                {
                                    BoundsAll.Join(new ImGearPoint(BoundsTemp.Left, BoundsTemp.Top));
                                    BoundsAll.Join(new ImGearPoint(BoundsTemp.Right, BoundsTemp.Bottom));
                                }
                                else
                                {
                                    BoundsAll = new ImGearRectangle(BoundsTemp);
                                }
                            }
                        }

                        if (InteractionArea == ImGearARTInteractionArea.Image)
                        {
                            // For the Image area the limiter adjusts dx and dy against the union
                            // rectangle.
                            interactionLimiter.EvaluateRect(BoundsAll, ref dx, ref dy);
                        }
                        else if (InteractionArea == ImGearARTInteractionArea.Page)
                        {
                            // For the Page area the pointer is clamped, and the correction is
                            // added to an axis only when that axis is already moving. Example: dx
                            // = 0 with mdx = -3 keeps dx at 0, while dx = 4 with mdx = -3 gives dx
                            // = 1.
                            IImGearPoint modified = interactionLimiter.Evaluate(Points[1]);
                            int mdx = (modified.X - Points[1].X);
                            int mdy = (modified.Y - Points[1].Y);
                            if ((mdx != 0) && (dx != 0))
                            {
                                dx += mdx;
                            }
                            if ((mdy != 0) && (dy != 0))
                            {
                                dy += mdy;
                            }
                        }                        
                    }
                    if (dx != 0 || dy != 0)
                    {
                        foreach (ImGearARTMark moveMark in artPage)
                        {
							// Selected marks whose move is denied by the access controller stay in
							// place, although their bounds were counted in the union.
							if (artPage.AccessController != null && artPage.AccessController.IsAccessAllowed(ImGearARTAccessRights.Move, moveMark) == false)
                            {
                                continue;
                            }

                            if (artPage.MarkIsSelected(moveMark))
                            {
                                moveMark.Move(dx, dy);
                            }
                        }
                        // The repaint area is computed from the bounds measured before the marks
                        // moved.
                        RectToUpdate = CalculateUpdateArea(BoundsAll, dx, dy);
                    }
                    // The origin moves to the pointer, so each call applies only the motion since
                    // the previous call.
                    inputPoints[0] = new System.Drawing.Point(e.X, e.Y);
                    break;
                }
                case ImGearARTFormsAction.RESIZE:
                    // AutoSize text marks are exempt from drag resizing.
                    if (currentMarkController != null && !this.IsMarkResizeDisabled(CurMark))
                    {
                        // Index 1 is the current pointer converted to page coordinates.
                        ImGearPoint newPoint = new ImGearPoint(GetImagePoints()[1]);
                        currentMarkController.Resize(CurMark, newPoint, currentMarkControllerData);
                    }
                    break;
                case ImGearARTFormsAction.CREATE:
                    // Freehand drawing appends each movement as a vertex, unless the pointer
                    // returns to an earlier vertex and PolyMarkCorrection rolls the loop back.
                    if (ToolBar.Button == ImGearARTMarkType.FreehandLine && !this.PolyMarkCorrection(e.X, e.Y))
                    {
                        inputPoints.Add(new System.Drawing.Point(e.X, e.Y));
                    }
                    break;
            }
                        
            // Only the move branch supplies an update rectangle; the other branches pass null.
            pageView.Update(RectToUpdate);
        }

        /// <summary>
        /// Builds the view rectangle to repaint after a move from the union bounds in page
        /// coordinates. Bounds1 is that rectangle converted to view coordinates.
        /// </summary>
        private IImGearRectangle CalculateUpdateArea(IImGearRectangle bounds, int dx, int dy)
        {
        		ImGearPoint[] p;
                p = new ImGearPoint[2];
                p[0] = new ImGearPoint(bounds.Left, bounds.Top);
                p[1] = new ImGearPoint(bounds.Right, bounds.Bottom);
                artPage.ConvertCoordinates(pageView, pageView.Display, ImGearCoordConvModes.p2v, p);

                IImGearRectangle Bounds1 = new ImGearRectangle(p[0], p[1]);

                // The same bounds object is then shifted by minus twice the delta, since dx << 1
                // equals 2 * dx, and converted to give Bounds2.
                bounds.Offset(-(dx << 1), -(dy << 1));
                
                p[0].X = bounds.Left;
                p[0].Y = bounds.Top;
                p[1].X = bounds.Right;
                p[1].Y = bounds.Bottom;
                artPage.ConvertCoordinates(pageView, pageView.Display, ImGearCoordConvModes.p2v, p);

                IImGearRectangle Bounds2 = new ImGearRectangle(p[0], p[1]);

                // The result is the union of both rectangles widened by 8 pixels on every side and
                // clamped at 0 on the left and top. Example at a one-to-one view: bounds
                // (10,10)-(50,50) with dx = 5 and dy = 0 give (10,10)-(50,50) and (0,10)-(40,50),
                // so the union (0,10)-(50,50) becomes (0,2)-(58,58).
                int ExpandBox = 8;
                int left = Math.Max(0, Math.Min(Bounds1.Left, Bounds2.Left) - ExpandBox);
                int top = Math.Max(0, Math.Min(Bounds1.Top, Bounds2.Top) - ExpandBox);
                int right = Math.Max(Bounds1.Right, Bounds2.Right) + ExpandBox;
                int bottom = Math.Max(Bounds1.Bottom, Bounds2.Bottom) + ExpandBox;

                Bounds2.Left = left;
                Bounds2.Top = top;
                Bounds2.Right = right;
                Bounds2.Bottom = bottom;

                return Bounds2;
        }

        /// <summary>
        /// Lets a user undo a stretch of path by returning to an earlier vertex, and returns true
        /// when points were cut. Only the ratio length²/area of the loop decides; it is smallest,
        /// 4π ≈ 12.57, for a circle and grows as the loop gets thinner. A path that doubles back on
        /// itself has almost no area and exceeds PolyMarkAutoRollbackThreshold, while a roomy loop
        /// is kept.
        /// </summary>
        private bool PolyMarkCorrection(int X, int Y)
        {
            bool finishedCorrection = false;
            if (m_ArtForms.IsPolyMarkAutoRollbackEnabled)
            {
                // From the end of inputPoints
                //	Check a sphere around last inputPoint
                //		If a "point" is in the sphere 
                //			Check the area of the polygon if closed
                //				remove the "point" and the rest of the inputPoints 
                for (int firstLoopPoint = inputPoints.Length - 1; firstLoopPoint > 0; firstLoopPoint--)
                {
                    // The distance is Manhattan (|dx| + |dy|), and vertices are checked from the
                    // newest back to index 1, so the latest vertex in range decides.
                    float distanceBetweenPoints = Math.Abs((float)(X - inputPoints[firstLoopPoint].X)) + Math.Abs((float)(Y - inputPoints[firstLoopPoint].Y));
                    if (distanceBetweenPoints <= m_ArtForms.PolyMarkPointRadiusThreshold)
                    {
                        double area = GetArea(firstLoopPoint);
                        double length = GetLength(firstLoopPoint);
                        // Zero area with positive length gives positive infinity, which passes any
                        // finite threshold; zero length with zero area gives NaN, which fails the
                        // comparison. A square of side 10 gives 40² / 100 = 16.
                        double pretender = (length * length) / area;

                        if (pretender > m_ArtForms.PolyMarkAutoRollbackThreshold)
                        {
                            finishedCorrection = true;
                            inputPoints.Truncate(firstLoopPoint); 
                            break;
                        }
                    }
                }
            }

            return finishedCorrection;
        }

        /// <summary>
        /// Avoids unnecessary resize of single-line text marks when dragging 
        /// one of their bounds.
        /// </summary>
        private bool IsMarkResizeDisabled(ImGearARTMark mark)
        {
            // Plain text and popup text marks are exempt only while AutoSize is on; every other
            // mark, null included, can be resized.
            ImGearARTText txtMark = mark as ImGearARTText;
            if (txtMark != null && txtMark.AutoSize)
            {
                return true;
            }
            ImGearARTPopupText popupMark = mark as ImGearARTPopupText;
            if (popupMark != null && popupMark.AutoSize)
            {
                return true;
            }
            return false;
        }

        #region POLYMARK AUTO CORRECTION UTILITY METHODS
        /// <summary>
        /// Shoelace sum fanned from inputPoints[0]: each consecutive pair from loopStart adds twice
        /// the signed area of the triangle it forms with that first point, and half the absolute
        /// total is returned. Example: with inputPoints[0] = (0,0) and loopStart 1 over
        /// (10,0),(10,10),(0,10), the terms 100 and 100 give 100.
        /// </summary>
        private double GetArea(int loopStart)
        {
            double doubleArea = 0;
            for (int i = loopStart; i + 1 < inputPoints.Length; i++)
            {
                double x1 = inputPoints[i].X - inputPoints[0].X;
                double y1 = inputPoints[i].Y - inputPoints[0].Y;
                double x2 = inputPoints[i + 1].X - inputPoints[0].X;
                double y2 = inputPoints[i + 1].Y - inputPoints[0].Y;
                
                double triangleArea = x1 * y2 - x2 * y1;
                doubleArea += triangleArea;
            }
            return Math.Abs(doubleArea / 2);
        }

        /// <summary>
        /// Path length from loopStart to the last point; the example above gives 10 + 10 = 20, so
        /// length² / area is 400 / 100 = 4.
        /// </summary>
        private double GetLength(int loopStart)
        {
            double length = 0;
            for (int i = loopStart; i + 1 < inputPoints.Length; i++)
            {
                length += GetSegmentLength(i);
            }
            return length;
        }

        /// <summary>
        /// Euclidean distance between point segmentIndex and the next one; for (0,0) and (3,4) it
        /// is 5. Callers keep segmentIndex + 1 inside the array.
        /// </summary>
        private double GetSegmentLength(int segmentIndex)
        {
            double x, y;
            x = inputPoints[segmentIndex].X - inputPoints[segmentIndex + 1].X;
            x *= x;
            y = inputPoints[segmentIndex].Y - inputPoints[segmentIndex + 1].Y;
            y *= y;
            return Math.Sqrt(x + y);
        }
        #endregion

        /// <summary>
        /// Ends processing: drops the controller, closes any open text editor through the CurMark
        /// setter, and unhooks the after-draw handler. A new delegate for the same instance and
        /// method compares equal, so it removes the one added in the constructor.
        /// </summary>
        public override void Complete()
        {
            currentMarkController = null;
            CurMark = null;
            PageView.AfterDrawEvent -= new EventHandler<ImGearAfterDrawEventArgs>(this.PageView_AfterDrawEvent);
        }

        /// <summary>
        /// Re-entry guard for OnScroll; since it is static, every instance of this processor shares
        /// it.
        /// </summary>
        private static bool bInOnScroll = false;

        /// <summary>
        /// Scrolling abandons any gesture in progress by returning to NONE. If that reset leads
        /// into OnScroll again, the nested call returns at once.
        /// </summary>
        internal override void OnScroll(object sender, System.EventArgs e)
        {
            if (bInOnScroll)
            {
                return;
            }

            bInOnScroll = true;

            this.SetAction(ImGearARTFormsAction.NONE, ImGearARTMarkType.None);

            bInOnScroll = false;
        }
    }
}
