/*
 * Hosts one detail view at a time, swapping between a message detail and a batch detail control
 * depending on which kind of selection was reported last. Both detail controls are created once in
 * the constructor and then reused. InitializeUIForUser must be called to subscribe this control to
 * the session's message and batch selection mediators and to set up the message detail. Each
 * selection callback first docks the matching control as the only child, then forwards the
 * selection list to it. This control owns both detail controls and disposes them itself.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.UI.BatchProcessing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Interfaces.QueueManager.UI
{
    public class MasterDetailControl : UserControl, IMessageSelectionListener<IMessage>, IMessageSelectionListener<IBatch>
    {
        /// <summary>
        /// Backing field for AdvancedMode; the setter also pushes the value to the message detail,
        /// and the batch detail receives no such setting here.
        /// </summary>
        private bool advancedMode;
        private IContainer components;

        private QueueMessageDetail MessageDetailControl { get; set; }
        private BatchDetailControl BatchDetailControl { get; set; }
        /// <summary>
        /// Null until the first selection arrives, so nothing is shown before then.
        /// </summary>
        private UserControl CurrentDetailControl { get; set; }

        public MasterDetailControl()
        {
            InitializeComponent();

            MessageDetailControl = new QueueMessageDetail();
            BatchDetailControl = new BatchDetailControl();
        }

        public void InitializeUIForUser(IHTApplication mainApp,
                                        IGuiPermissionsMediator permissionsMediator)
        {
            // Subscribes this control to both kinds of selection through the shared session; only
            // the message detail receives an InitializeUIForUser call here.
            UserSession.Instance.MessageSelectionMediator.AddSelectionListener(this);
            UserSession.Instance.BatchSelectionMediator.AddSelectionListener(this);

            MessageDetailControl.InitializeUIForUser(mainApp, permissionsMediator);
        }

        public bool AdvancedMode
        {
            get
            {
                return advancedMode;
            }
            set
            {
                advancedMode = value;
                MessageDetailControl.AdvancedMode = value;
            }
        }

        public void NewMessageSelection(List<IMessage> selectedMessages)
        {
            SetDetailControlToQueueDetail();
            MessageDetailControl.NewMessageSelection(selectedMessages);
        }

        public void NewMessageSelection(List<IBatch> selectedMessages)
        {
            SetDetailControlToBatchDetail();
            BatchDetailControl.NewMessageSelection(selectedMessages);
        }

        private void SetDetailControlToQueueDetail()
        {
            // Skips the swap when the message detail is already shown, so repeated message
            // selections do not clear and re-add the same control.
            if (CurrentDetailControl != null && CurrentDetailControl.GetType() == typeof(QueueMessageDetail))
            {
                return;
            }

            SetDetailControlToControl(MessageDetailControl);
        }

        private void SetDetailControlToBatchDetail()
        {
            if (CurrentDetailControl != null && CurrentDetailControl.GetType() == typeof(BatchDetailControl))
            {
                return;
            }

            SetDetailControlToControl(BatchDetailControl);
        }

        private void SetDetailControlToControl(UserControl control)
        {
            this.SuspendLayout();

            // Clear removes the previous detail control from the control tree without disposing
            // it, so it can be shown again later.
            Controls.Clear();

            CurrentDetailControl = control;
            Controls.Add(CurrentDetailControl);
            CurrentDetailControl.Dock = DockStyle.Fill;
            CurrentDetailControl.AutoScaleMode = AutoScaleMode.Inherit;

            this.ResumeLayout();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Both detail controls are disposed directly, because the one not currently shown
                // is not in Controls and base.Dispose would not reach it.
                CurrentDetailControl = null;

                if (MessageDetailControl != null)
                {
                    MessageDetailControl.Dispose();
                }

                if (BatchDetailControl != null)
                {
                    BatchDetailControl.Dispose();
                }

                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // MasterDetailControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Name = "MasterDetailControl";
            this.Size = new System.Drawing.Size(661, 341);
            this.ResumeLayout(false);
        }
    }
}
