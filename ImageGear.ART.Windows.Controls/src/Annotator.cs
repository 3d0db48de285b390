/*
 * Routes the key and mouse input of a PageView to a processor object that does the actual
 * annotation work. Mode picks that processor: EditProcessor, RunProcessor or ViewProcessor. Mouse
 * positions are taken relative to the current PageView and passed on only when the processor has a
 * view, a page and a display. Holding Shift sets an aggregate-selection flag that processors can
 * read through IsAggregateSelect. The PreCreateMark, PreDeleteMark and ModifyMark events are
 * raised through internal methods, so other classes in this assembly (TextEdit, for example) can
 * notify subscribers through the annotator.
 */
using System;
using System.Linq;

using ImageGear.Core;
using System.Windows;
using System.Windows.Input;
using ImageGear.Windows.Controls;

namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    ///  Provides custom control for managing ART Page's layer.
    /// </summary>
    public class Annotator
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Annotator"/> class.
        /// </summary>
        /// <param name="pageView">The page view.</param>
        public Annotator(PageView pageView)
        {
            // The null check runs before any field is assigned or any handler is attached, so a
            // rejected view leaves no subscriptions behind.
            if (pageView == null)
                ImGearException.ThrowError(ImGearErrorCodes.NULL_POINTER, "PageView control should not be null.");

            this._pageView = pageView;
            // The constructor always starts with an EditProcessor, whatever the Mode property
            // later reports.
            this._processor = new Controls.EditProcessor(this);
            //Subscribes for event(s)
            this.SubscribeForEvents(null, pageView);
        }

        /// <summary>
        /// Represents the method that will handle the PreCreateMark event of specific Annotator.
        /// </summary>
        public delegate void PreCreateMarkEventHandler(Object sender, PreCreateMarkEventArgs e);

        /// <summary>
        /// Represents the method that will handle the PreDeleteMark event of specific Annotator.
        /// </summary>
        public delegate void PreDeleteMarkEventHandler(Object sender, PreDeleteMarkEventArgs e);

        /// <summary>
        /// Represents the method that will handle the ModifyMark event of specific Annotator.
        /// </summary>
        public delegate void ModifyMarkEventHandler(Object sender, ModifyMarkEventArgs e);

        /// <summary>
        /// This event raises just before new mark has been created.
        /// </summary>
        public event PreCreateMarkEventHandler PreCreateMark;

        /// <summary>
        /// This event raises just before mark will be deleted.
        /// </summary>
        public event PreDeleteMarkEventHandler PreDeleteMark;

        /// <summary>
        /// This event raises only after mark have been modified.
        /// </summary>
        public event ModifyMarkEventHandler ModifyMark;

        /// <summary>
        /// Get or sets current setings for properties of mouse interaction, internal threshold and paddings.
        /// </summary>
        public AnnotatorSettings Settings { get { return this._settings; } set { _settings = value; } }

        /// <summary>
        /// Get or sets current mode for working with Annotator control.
        /// </summary>
        public Mode Mode 
        { 
            get 
            { 
                return this._mode; 
            } 
            // Every assignment builds a fresh processor, even when the same mode is assigned
            // again, so state held by the previous processor is dropped.
            set 
            {
                this._mode = value;
                switch (this._mode)
                {
                    case Mode.Edit:
                        this._processor = new Controls.EditProcessor(this);
                        break;
                    case Mode.Run:
                        this._processor = new Controls.RunProcessor(this);
                        // Leaving edit for run or view mode deselects all marks and redraws, so no
                        // selection handles remain drawn in a mode that cannot act on them.
                        if (this._processor.Page != null)
                            this._processor.Page.SelectMarks(false);
                        if (this._pageView != null)
                            this._pageView.UpdateAnnotations(true);
                        break;
                    case Mode.View:
                        this._processor = new Controls.ViewProcessor(this);
                        if (this._processor.Page != null)
                            this._processor.Page.SelectMarks(false);
                        if (this._pageView != null)
                            this._pageView.UpdateAnnotations(true);
                        break;
                    // An unrecognised value is still stored in _mode, but the previous processor
                    // stays in use.
                    default:
                        return;
                }
            } 
        }

        /// <summary>
        /// Gets reference to ART Mark type which specifies current mark tool in edit mode.
        /// </summary>
        public virtual ImGearARTMarkType Tool { get { return this._tool; } set { this._tool = value; } }

        /// <summary>
        /// Get or sets reference to PageView control which used by Annotator.
        /// </summary>
        public PageView PageView { get { return this._pageView; } set { PageView oldPageView = this._pageView; this._pageView = value; SubscribeForEvents(oldPageView, this._pageView); } }

        /// <summary>
        /// Gets value which indicates whether aggregate selecteds in edit mode.
        /// </summary>
        internal bool IsAggregateSelect { get { return this._IsAggregateSelect; } }


        /// <summary>
        /// The handler gets the same args object, so anything a handler sets on it is visible to
        /// the caller afterwards. Nothing happens when there are no subscribers.
        /// </summary>
        internal void HandlePreCreateMarkEvent(PreCreateMarkEventArgs args)
        {
            if (this.PreCreateMark != null)
                this.PreCreateMark(this, args);
        }

        internal void HandlePreDeleteMarkEvent(PreDeleteMarkEventArgs args)
        {
            if (this.PreDeleteMark != null)
                this.PreDeleteMark(this, args);
        }

        /// <summary>
        /// Accepts any EventArgs but forwards only ModifyMarkEventArgs; any other type is dropped
        /// without notice.
        /// </summary>
        internal void FireModifyEvent(EventArgs ea)
        {
            if (ea is ModifyMarkEventArgs)
            {
                if (this.ModifyMark != null)
                    this.ModifyMark(this, (ModifyMarkEventArgs)ea);
            }
        }

        #region Fields

        /// <summary>
        /// Receives all mouse input after the guards in MouseDown, MouseUp and MouseMove; it is
        /// replaced whenever Mode is set.
        /// </summary>
        private Processor _processor;
        private AnnotatorSettings _settings = new AnnotatorSettings();
        private Mode _mode;
        private ImGearARTMarkType _tool;
        private PageView _pageView;
        /// <summary>
        /// True while a Shift key is held; cleared on Shift release and by any right-button
        /// release.
        /// </summary>
        private bool _IsAggregateSelect;
        private bool _IsRightClick;
        
        #endregion

        #region Events from PageViews

        /// <summary>
        /// Removing handlers with new delegate instances works because delegates compare equal by
        /// target and method. Reassigning the same view therefore unsubscribes first and
        /// resubscribes, leaving no duplicate handlers. Focusing the new view lets it receive the
        /// key events that drive aggregate selection.
        /// </summary>
        private void SubscribeForEvents(PageView oldView, PageView newView)
        {
            if (oldView != null)
            {
                oldView.KeyDown -= new KeyEventHandler(Annotator_KeyDown);
                oldView.KeyUp -= new KeyEventHandler(Annotator_KeyUp);
                oldView.MouseLeftButtonDown -= new MouseButtonEventHandler(Annotator_MouseLeftButtonDown);
                oldView.MouseLeftButtonUp -= new MouseButtonEventHandler(Annotator_MouseLeftButtonUp);
                oldView.MouseMove -= new MouseEventHandler(Annotator_MouseMove);
                oldView.MouseRightButtonUp -= new MouseButtonEventHandler(Annotator_MouseRightButtonUp);
            }
            if (newView != null)
            {
                newView.KeyDown += new KeyEventHandler(Annotator_KeyDown);
                newView.KeyUp += new KeyEventHandler(Annotator_KeyUp);
                newView.MouseLeftButtonDown += new MouseButtonEventHandler(Annotator_MouseLeftButtonDown);
                newView.MouseLeftButtonUp += new MouseButtonEventHandler(Annotator_MouseLeftButtonUp);
                newView.MouseMove += new MouseEventHandler(Annotator_MouseMove);
                newView.Focus();
                newView.MouseRightButtonUp += new MouseButtonEventHandler(Annotator_MouseRightButtonUp);
            }
        }

        /// <summary>
        /// Any key press clears the right-click flag; only Shift turns aggregate selection on.
        /// </summary>
        private void Annotator_KeyDown(object sender, KeyEventArgs e)
        {
            this._IsRightClick = false;
            if (e.Key == Key.LeftShift || e.Key == Key.RightShift)
            {
                this._IsAggregateSelect = true;
            }
        }

        private void Annotator_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.LeftShift || e.Key == Key.RightShift)
            {
                this._IsAggregateSelect = false;
            }
        }

        /// <summary>
        /// Position is measured against the PageView property, i.e. the view currently assigned,
        /// not the event sender.
        /// </summary>
        private void Annotator_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            Point mousePoint = e.GetPosition(PageView);
            if (this._IsRightClick)
            {
                this._IsAggregateSelect = false;
            }
            this.MouseDown(mousePoint.X, mousePoint.Y, this._IsRightClick);
        }

        private void Annotator_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            Point mousePoint = e.GetPosition(PageView);
            if (this._IsRightClick)
            {
                this._IsAggregateSelect = false;
            }
            this.MouseUp(mousePoint.X, mousePoint.Y, this._IsRightClick);
        }

        private void Annotator_MouseMove(object sender, MouseEventArgs e)
        {
            Point mousePoint = e.GetPosition(PageView);
            this.MouseMove(mousePoint.X, mousePoint.Y); 
        }

        #endregion

        /// <summary>
        /// No right-button-down handler is attached, so for a right click the processor sees only
        /// this release, flagged as right-button.
        /// </summary>
        private void Annotator_MouseRightButtonUp(object sender, MouseButtonEventArgs e)
        {
            Point mousePoint = e.GetPosition(PageView);
            this._IsAggregateSelect = false;
            this.MouseUp(mousePoint.X, mousePoint.Y, true);
        }

        #region Mouse Eventhandlers

        /// <summary>
        /// The view is focused before the guards run, so keyboard input reaches it even when the
        /// click is then ignored.
        /// </summary>
        private void MouseDown(double pointX, double pointY, bool isRightButton)
        {
            this.PageView.Focus();
            if (this._processor == null)
                return;

            // Without a page or display there is nothing to hit-test against, so the click is
            // dropped.
            if (this._processor.PageView == null || this._processor.Page == null)
                return;
            
            if (this._processor.PageView.Display == null)
                return;
            
            this._processor.MouseDown(pointX, pointY, isRightButton);
        }

        /// <summary>
        /// Uses the same guards as MouseDown but does not refocus the view.
        /// </summary>
        private void MouseUp(double pointX, double pointY, bool isRightButton)
        {
            if (this._processor == null)
                return;

            if (this._processor.PageView == null || this._processor.Page == null)
                return;

            if (this._processor.PageView.Display == null)
                return;
            
            this._processor.MouseUp(pointX, pointY, isRightButton);
        }

        /// <summary>
        /// Movement is forwarded without button state; the processor must track any press it needs.
        /// </summary>
        private void MouseMove(double pointX, double pointY)
        {
            if (this._processor == null)
                return;

            if (this._processor.PageView == null || this._processor.Page == null)
                return;

            if (this._processor.PageView.Display == null)
                return;

            this._processor.MouseMove(pointX, pointY);
        }

        #endregion
    }
}
