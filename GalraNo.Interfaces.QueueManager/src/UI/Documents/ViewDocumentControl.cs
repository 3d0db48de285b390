/*
 * Shows a viewable document inside a user control. The constructor builds nothing. The first time
 * the control becomes visible outside the designer, a facade from the factory supplies the control
 * to display, which replaces the designer's placeholder browser, and then AfterLoad is called on
 * the facade. If getting or loading the view throws, an error placeholder control is shown
 * instead. The facade is closed before a new one is made and when the control is disposed.
 */
using System;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;

namespace GalraNo.Interfaces.QueueManager.UI.Documents
{
    public partial class ViewDocumentControl : UserControl
    {
        private IViewableDocument document;
        private IViewableDocumentFacadeFactory factory;
        private IViewableDocumentFacade viewDocumentFacade;
        /// <summary>
        /// The child control currently shown. It is null until the first swap, and that first swap
        /// is when the designer-created controls are disposed.
        /// </summary>
        private Control displayedControl;
        /// <summary>
        /// Set after the first load on becoming visible, so later visibility changes do not rebuild
        /// the view.
        /// </summary>
        private bool loadedAlready = false;

        /// <summary>
        /// Leaves document and factory null, but SetViewControl needs both, so outside the designer
        /// the other constructor must be used.
        /// </summary>
        public ViewDocumentControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Null arguments are rejected before InitializeComponent, so a failed construction builds
        /// no child controls.
        /// </summary>
        public ViewDocumentControl(IViewableDocument theDocument, IViewableDocumentFacadeFactory theDocFactory)
        {
            Logger.Trace("ViewDocumentControl.ViewDocumentControl Called.");

            if (theDocument == null)
            {
                throw new ArgumentNullException("IViewableDocument");
            }

            if (theDocFactory == null)
            {
                throw new ArgumentNullException("IViewableDocumentFacadeFactory");
            }

            document = theDocument;
            factory = theDocFactory;

            InitializeComponent();

            Logger.Trace("ViewDocumentControl.ViewDocumentControl Exited.");
        }

        /// <summary>
        /// Closes any previous facade, asks the factory for a new one, then shows the facade's
        /// control and calls AfterLoad. The factory call sits outside the try, so its exceptions
        /// reach the caller.
        /// </summary>
        private void SetViewControl()
        {
            CleanCurrentControl();

            viewDocumentFacade = factory.Create(document);

            try
            {
                SetDetailControlTo(viewDocumentFacade.GetControl());
                viewDocumentFacade.AfterLoad();
            }
            catch (Exception exception)
            {
                Logger.Error("ViewDocumentControl.SetViewControl threw exception: " + exception);
                // If GetControl succeeded but AfterLoad threw, the control already shown is
                // replaced by this error control only when their types differ.
                SetDetailControlTo(new DefaultViewableDocumentControl("Error displaying document."));
            }
        }

        private void CleanCurrentControl()
        {
            if (viewDocumentFacade != null)
            {
                viewDocumentFacade.Close();
            }
        }

        /// <summary>
        /// Swaps in the new control only when its type differs from the one shown; otherwise the
        /// current control stays. For example, a facade that returns another instance of the same
        /// control class leaves the first instance displayed.
        /// </summary>
        private void SetDetailControlTo(Control newDocumentControl)
        {
            Logger.Trace("ViewDocumentControl.DisplayDocumentControl Called.");

            if (displayedControl == null || displayedControl.GetType() != newDocumentControl.GetType())
            {
                // The children are copied before clearing because Clear empties the collection
                // that is needed afterwards to dispose them.
                Control[] removedControls = new Control[this.Controls.Count];
                this.Controls.CopyTo(removedControls, 0);
                this.Controls.Clear();

                // Only on the first swap are the removed controls, the designer's browser,
                // disposed; controls removed by later swaps are not disposed here.
                if (displayedControl == null)
                {
                    foreach (Control designerControl in removedControls)
                    {
                        designerControl.Dispose();
                    }
                }
                this.SuspendLayout();

                displayedControl = newDocumentControl;
                // Sized to fill this control and anchored on all sides so it keeps filling it when
                // resized.
                displayedControl.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right | AnchorStyles.Bottom;
                displayedControl.Height = this.Height;
                displayedControl.Width = this.Width;
                this.Controls.Add(displayedControl);

                this.ResumeLayout();
            }

            Logger.Trace("ViewDocumentControl.DisplayDocumentControl Exited.");
        }

        private void ViewDocumentControl_VisibleChanged(object sender, EventArgs e)
        {
            Logger.Trace("ViewDocumentControl.ViewDocumentControl_VisibleChanged Called.");

            // Skips loading while disposing, while hidden, in the designer or after the first
            // load, so the facade is created successfully at most once per control.
            if (!Disposing && Visible && !loadedAlready && !DesignMode)
            {
                SetViewControl();
                // Set only after SetViewControl returns; if that call throws, the flag stays false
                // and the next visibility change tries again.
                loadedAlready = true;
            }

            Logger.Trace("ViewDocumentControl.ViewDocumentControl_VisibleChanged Exited.");
        }

        /// <summary>
        /// Closes the facade and disposes the designer components only when disposing is true; the
        /// base call runs in both cases.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (viewDocumentFacade != null)
                {
                    viewDocumentFacade.Close();
                }

                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
    }
}
