/*
 * Wraps one replaceable annotation processor (edit, run or view) that holds the page view and
 * annotation page, and passes properties and Windows Forms mouse events on to it. Setting Mode
 * completes the current processor, builds a new one on the same view and page, and copies the
 * toolbar, hot-spot and button delegates and interaction area to it. A toolbar, once set, is wired
 * so that choosing any tool switches back to edit mode. Mouse events reach the processor only once
 * a view, a page and a displayed image exist.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms
{
    public sealed class ImGearARTForms
    {
        /// <summary>
        /// The active processor, replaced on every Mode assignment, so any reference held elsewhere
        /// to an earlier processor stops being the one in use.
        /// </summary>
        ImGearARTProcessor m_Processor;
        /// <summary>
        /// Holds the last mode assigned; the constructors do not set it while they create their
        /// edit processor.
        /// </summary>
        ImGearARTModes m_Mode;

        public ImGearARTModes Mode
        {
            get
            {
                return m_Mode;
            }
            set
            {
                m_Mode = value;
                // Kept so CopyProcessorAttributes can read the delegates and interaction area from
                // the processor being replaced after m_Processor points at the new one.
                ImGearARTProcessor oldProcessor = m_Processor;

                // Every branch, including assigning the mode already in use, completes the old
                // processor and builds a fresh one; a value outside these three cases stores the
                // mode but keeps the old processor.
                switch (m_Mode)
                {
                    case ImGearARTModes.EDIT:
                        if (m_Processor != null)
                        {
                            // Complete runs on the outgoing processor before the new one is built
                            // from that processor's view and page.
                            m_Processor.Complete();
                        }
                        m_Processor = new ImGearARTEditProcessor(m_Processor.PageView, m_Processor.Page);
                        CopyProcessorAttributes(oldProcessor);
                        break;

                    case ImGearARTModes.RUN:
                        if (m_Processor != null)
                        {
                            m_Processor.Complete();
                        }
                        m_Processor = new ImGearARTRunProcessor(m_Processor.PageView, m_Processor.Page);
                        CopyProcessorAttributes(oldProcessor);
                        // Selection left over from the previous processor is cleared, and the view
                        // is redrawn so the change shows on screen.
                        m_Processor.Page.SelectMarks(false);	//unselect all marks
                        if (m_Processor.PageView != null)
                            m_Processor.PageView.Update();
                        break;

                    case ImGearARTModes.VIEW:
                        if (m_Processor != null)
                        {
                            m_Processor.Complete();
                        }
                        m_Processor = new ImGearARTViewProcessor(m_Processor.PageView, m_Processor.Page);
                        CopyProcessorAttributes(oldProcessor);
                        m_Processor.Page.SelectMarks(false);	//unselect all marks
                        if (m_Processor.PageView != null)
                            m_Processor.PageView.Update();
                        break;
                }
            }
        }

        /// <summary>
        /// One toolbar survives processor swaps; each new processor receives it in
        /// CopyProcessorAttributes.
        /// </summary>
        ImGearARTToolBar m_ToolBar;

        public ImGearARTToolBar ToolBar
        {
            get
            {
                return m_ToolBar;
            }
            set
            {
                this.m_ToolBar = value;
                if (m_ToolBar != null)
                {
                    // Any toolbar selection calls Select, which forces edit mode whatever tool was
                    // picked.
                    m_ToolBar.NotifySelect = new ImGearARTToolBar.DelegateSelect(this.Select);
                    // In the two toolbar constructors this runs before m_Processor exists, so
                    // PageView is null here and the constructor sets Owner and the processor's
                    // toolbar itself.
                    if (PageView != null && PageView.Parent is System.Windows.Forms.Form)
                        m_ToolBar.Owner = (System.Windows.Forms.Form)PageView.Parent;

                    if (m_Processor != null)
                        m_Processor.ToolBar = ToolBar;
                }
            }
        }

        /// <summary>
        /// This getter and those below fall back to null, false or Device while no processor
        /// exists; setters write straight through to the current processor, and a later Mode change
        /// builds the next one from this view and page.
        /// </summary>
        public ImGearPageView PageView
        {
            get
            {
                if (m_Processor == null)
                    return null;
                return m_Processor.PageView;
            }
            set
            {
                m_Processor.PageView = value;
            }
        }

        public ImGearARTPage Page
        {
            get
            {
                if (m_Processor == null)
                    return null;
                return m_Processor.Page;
            }
            set
            {
                m_Processor.Page = value;
            }
        }

        /// <summary>
        /// Not among the values CopyProcessorAttributes copies, so after a Mode change the new
        /// processor keeps whatever AggregateSelect it starts with.
        /// </summary>
        public bool AggregateSelect
        {
            get
            {
                if (m_Processor == null)
                    return false;
                return m_Processor.AggregateSelect;
            }
            set
            {
                m_Processor.AggregateSelect = value;
            }
        }

        public ImGearARTInteractionArea InteractionArea
        {
            get
            {
                if (m_Processor == null)
                    return ImGearARTInteractionArea.Device;
                return m_Processor.InteractionArea;
            }
            set
            {
                m_Processor.InteractionArea = value;
            }
        }

        public ImGearARTForms.DelegateHotSpotAction HotSpotAction
        {
            get
            {
                if (m_Processor == null)
                    return null;
                return m_Processor.HotSpotAction;
            }
            set
            {
                m_Processor.HotSpotAction = value;
            }
        }

        public ImGearARTForms.DelegateButtonAction ButtonAction
        {
            get
            {
                if (m_Processor == null)
                    return null;
                return m_Processor.ButtonAction;
            }
            set
            {
                m_Processor.ButtonAction = value;
            }
        }

        public delegate void DelegateButtonAction(ImGearARTButton mark);
        public delegate void DelegateHotSpotAction(ImGearARTHotSpot mark);

        public ImGearARTPropertyDialog PropertyDialog;

        /// <summary>
        /// Creates an edit processor on a newly constructed page, with no toolbar attached.
        /// </summary>
        public ImGearARTForms(ImGearPageView pageView)
        {
            // Create ARTEditor
            m_Processor = new ImGearARTEditProcessor(pageView, new ImGearARTPage());
            m_Processor.InteractionArea = this.InteractionArea;
        }

        public ImGearARTForms(ImGearPageView pageView, ImGearARTToolBarModes mode)
        {
            // Assigning through the property wires NotifySelect to Select before the processor is
            // created.
            ToolBar = new ImGearARTToolBar(mode);
            if (pageView.Parent is System.Windows.Forms.Form)
                ToolBar.Owner = (System.Windows.Forms.Form)pageView.Parent;

            // Create ARTEditor
            m_Processor = new ImGearARTEditProcessor(pageView, new ImGearARTPage());
            m_Processor.ToolBar = ToolBar;
            m_Processor.InteractionArea = this.InteractionArea;
        }

        /// <summary>
        /// Same as the previous constructor, but the processor edits a caller-supplied page instead
        /// of a new one.
        /// </summary>
        public ImGearARTForms(ImGearPageView pageView, ImGearARTPage page, ImGearARTToolBarModes mode)
        {
            ToolBar = new ImGearARTToolBar(mode);
            if (pageView.Parent is System.Windows.Forms.Form)
                ToolBar.Owner = (System.Windows.Forms.Form)pageView.Parent;

            // Create ARTEditor
            m_Processor = new ImGearARTEditProcessor(pageView, page);
            m_Processor.ToolBar = ToolBar;
            m_Processor.InteractionArea = this.InteractionArea;
        }

        /// <summary>
        /// The chosen mark type is not used; selecting a tool only switches to edit mode, which
        /// rebuilds the processor.
        /// </summary>
        private void Select(ImGearARTMarkType Button)
        {
            Mode = ImGearARTModes.EDIT;
        }

        /// <summary>
        /// Must run after m_Processor is replaced: the toolbar comes from this wrapper and the
        /// other three values from the outgoing processor.
        /// </summary>
        private void CopyProcessorAttributes(ImGearARTProcessor oldProcessor)
        {
            m_Processor.ToolBar = this.ToolBar;
            m_Processor.HotSpotAction = oldProcessor.HotSpotAction;
            m_Processor.ButtonAction = oldProcessor.ButtonAction;
            m_Processor.InteractionArea = oldProcessor.InteractionArea;
        }

        /// <summary>
        /// The host attaches these handlers to the view's mouse events; each returns without acting
        /// unless processor, view, page and displayed image are all present.
        /// </summary>
        public void MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // proceed only if a page is defined
            if (m_Processor == null)
                return;
            if (m_Processor.PageView == null || m_Processor.Page == null)
                return;
            if (m_Processor.PageView.Display == null)	// no image displayed
                return;

            m_Processor.MouseDown(sender, e);
        }
        public void MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // proceed only if a page is defined
            if (m_Processor == null)
                return;
            if (m_Processor.PageView == null || m_Processor.Page == null)
                return;
            if (m_Processor.PageView.Display == null)	// no image displayed
                return;

            m_Processor.MouseUp(sender, e);
        }
        public void MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // proceed only if a page is defined
            if (m_Processor == null)
                return;
            if (m_Processor.PageView == null || m_Processor.Page == null)
                return;
            if (m_Processor.PageView.Display == null)	// no image displayed
                return;

            m_Processor.MouseMove(sender, e);
        }
    };
}
