/*
 * A user control with step buttons and a start/stop button for a stress test device, rearranged by
 * SetupDisplay for treadmill, ergometer or pharmacological tests. Mouse clicks and a keyboard hook
 * (F1 and the arrow keys) both end in the same Do...Logic methods, which raise the public events
 * to the owning code. The owner then calls DoStartTreadmill or DoStopTreadmill, which recolour the
 * main button and enable or disable the step buttons. The hook is installed at Load and must be
 * removed by the owner through ReleaseKeyboardHooks. Positions are kept in design units for a 164
 * by 128 layout and converted through Scaling.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;  // For multi-language support

namespace DORDEREX.Stress
{
	internal class DevControl : System.Windows.Forms.UserControl
	{
		//--------------------------------------------------------------------------------
		// Layout Constants
      private const int Slower_T_X = 4;
      private const int Slower_T_Y = 4;
      private const int Slower_W = 75;
      private const int Slower_H = 23;
      private const int Faster_T_X = 85;
      private const int Faster_T_Y = 4;
      private const int Faster_W = 75;
      private const int Faster_H = 23;
      private const int Main_T_X = 4;
      private const int Main_T_Y = 30;
      private const int Main_T_W = 156;
      private const int Main_T_H = 44;
      private const int Lower_T_X = 4;
      private const int Lower_T_Y = 76;
      private const int Lower_T_W = 75;
      private const int Lower_T_H = 23;
      private const int Higher_T_X = 85;
      private const int Higher_T_Y = 76;
      private const int Higher_T_W = 75;
      private const int Higher_T_H = 23;
      private const int ErgoPharmLabelWidth = 156;

      //--------------------------------------------------------------------------------
      // Virtual Key Codes
      private const int VK_LEFT  = 0x25;
      private const int VK_UP    = 0x26;
      private const int VK_RIGHT = 0x27;
      private const int VK_DOWN  = 0x28;
      private const int VK_F1    = 0x70;

		//--------------------------------------------------------------------------------
		// Member Variables
      private Scaling m_Scaling;
      /// <summary>
      /// Created in the constructor, so this control owns the font and disposes it in Dispose.
      /// </summary>
      private Font m_MainButtonFont;
      /// <summary>
      /// Read by ProcessF1 and the arrow handlers to decide whether a key is accepted; SetupDisplay
      /// changes it.
      /// </summary>
      private TestType m_TestType;
      /// <summary>
      /// Computed once in the constructor, so a later resize of the control does not move the
      /// painted border.
      /// </summary>
      private Rectangle m_BorderRect;
      private ResourceManager m_RM;   // For multi-language support
		
		private System.Windows.Forms.Button Slower;
		private System.Windows.Forms.Button Faster;
		private System.Windows.Forms.Button Lower;
		private System.Windows.Forms.Button Higher;
		private System.Windows.Forms.Button MainButton;
		private System.Windows.Forms.Label StatusLabel;
		private System.Windows.Forms.Label Status;
      private System.Windows.Forms.Label ErgoPharmLabel;

      /// <summary>
      /// True between a start and a stop. MainButton and F1 toggle it, DoStartTreadmill and
      /// DoStopTreadmill set it, and in treadmill mode it gates the arrow keys.
      /// </summary>
      private bool m_TreadmillStarted;

      /// <summary>
      /// Keyboard hook whose callbacks arrive in HookHandler. It is created in the constructor but
      /// only installed at Load.
      /// </summary>
      private LocalWindowsHook m_WinHook;
      private Pen m_BlackPen;
      private Pen m_WhitePen;

      /// <summary>
      /// Per-key latches: a Down flag is set on the first key-down and cleared on key-up.
      /// Auto-repeated key-down messages while a key is held therefore raise no further events.
      /// </summary>
      private bool m_F1KeyDown;
      private bool m_LeftArrowKeyDown;
      private bool m_LeftArrowKeyUp;
      private bool m_UpArrowKeyDown;
      private bool m_UpArrowKeyUp;
      private bool m_RightArrowKeyDown;
      private bool m_RightArrowKeyUp;
      private bool m_DownArrowKeyDown;
      private bool m_DownArrowKeyUp;
      
      //--------------------------------------------------------------------------------
      // Control Event Support
      private EventHandler StartTreadmillDelegate = null;
      private EventHandler StopTreadmillDelegate = null;
      private EventHandler SlowerDelegate = null;
      private EventHandler FasterDelegate = null;
      private EventHandler LowerDelegate = null;
      private EventHandler HigherDelegate = null;
      /// <summary>
      /// One shared EventArgs instance passed with every event this control raises.
      /// </summary>
      private EventArgs m_EventArgs;
       
      //--------------------------------------------------------------------------------
      // Start/Stop Treadmill Event
      public event EventHandler StartTreadmill
      {
         // Explicit accessors keep the handlers in private fields so that the Do...Logic methods
         // can null-check and invoke them directly.
         add { StartTreadmillDelegate += value; }
         remove { StartTreadmillDelegate -= value; }
      }

      //--------------------------------------------------------------------------------
      // Start/Stop Treadmill Event
      public event EventHandler StopTreadmill
      {
         add { StopTreadmillDelegate += value; }
         remove { StopTreadmillDelegate -= value; }
      }

      //--------------------------------------------------------------------------------
      // SlowerIncrement Event
      public event EventHandler SlowerIncrement
      {
         add { SlowerDelegate += value; }
         remove { SlowerDelegate -= value; }
      }

      //--------------------------------------------------------------------------------
      // FasterIncrement Event
      public event EventHandler FasterIncrement
      {
         add { FasterDelegate += value; }
         remove { FasterDelegate -= value; }
      }

      //--------------------------------------------------------------------------------
      // LowerIncrement Event
      public event EventHandler LowerIncrement
      {
         add { LowerDelegate += value; }
         remove { LowerDelegate -= value; }
      }
      
      //--------------------------------------------------------------------------------
      // HigherIncrement Event
      public event EventHandler HigherIncrement
      {
         add { HigherDelegate += value; }
         remove { HigherDelegate -= value; }
      }

      //--------------------------------------------------------------------------------
      // Constructor
		public DevControl()
		{
         // Multi-language support
         m_RM = new ResourceManager("DORDEREX.Stress.SyroNiaStrings", 
                                     typeof(DevControl).Assembly);

         // Required for Windows.Forms Class Composition Designer support
			InitializeComponent();

         // Treadmill is the mode until SetupDisplay is called, so F1 works from the start.
         m_TestType = TestType.Treadmill;
         
         // Scaling
         m_Scaling = new Scaling();

         // Special font for "Main" button - resize and style
         // The font is created here so it can be scaled in the .Designer section below, and disposed().
         m_MainButtonFont = new Font("Arial", m_Scaling.ScaleFontHeight(12.0f), FontStyle.Bold);

         // Draw a border around us
         Size S = new Size(m_Scaling.ScaleX(Size.Width), m_Scaling.ScaleY(Size.Height));
         // The rectangle starts at Location with the scaled design size and is then shrunk by one
         // pixel on each side. With a scale of 1 and Location at the origin, (0,0,164,128) becomes
         // (1,1,162,126), giving Right 163 and Bottom 127, so the right and bottom lines fall on
         // the last visible pixel.
         m_BorderRect = new Rectangle(Location, S);
         m_BorderRect.Inflate(-1, -1);
         // White is used for the top and left edges and black for the bottom and right, giving a
         // raised border in Paint.
         m_BlackPen = new Pen(Color.Black, 1.0f);
         m_WhitePen = new Pen(Color.White, 1.0f);
         
         // Scaling settings
         // NOTE: Individual positioning for the controls is done in setupdisplay()
         m_Scaling.ScaleControl(Slower,     Slower_T_X,      Slower_T_Y,      null);
         m_Scaling.ScaleControl(Faster,     Faster_T_X,      Faster_T_Y,      null);
         m_Scaling.ScaleControl(MainButton, Main_T_X,        Main_T_Y,        m_MainButtonFont);
         m_Scaling.ScaleControl(Lower,      Lower_T_X,       Lower_T_Y,       null);
         m_Scaling.ScaleControl(Higher,     Higher_T_X,      Higher_T_Y,      null);
         // StatusLabel and Status use literal design positions that match the ones set in
         // InitializeComponent.
         m_Scaling.ScaleControl(StatusLabel,4,               104,             null);
         m_Scaling.ScaleControl(Status,     60,              104,             null);
         
         // Remove the white halos around the button pictures
         Bitmap Bmp = null;
         // Each button image is copied into a new Bitmap, and the copy is the one made transparent
         // and assigned back. A button without an image is skipped.
         if (Slower.Image != null)
         {
            Bmp = new Bitmap(Slower.Image);  // copy to avoid updgraded pixel format message
            Bmp.MakeTransparent();
            Slower.Image = Bmp;
         }
         if (Faster.Image != null)
         {
            Bmp = new Bitmap(Faster.Image);  // copy to avoid updgraded pixel format message
            Bmp.MakeTransparent();
            Faster.Image = Bmp;
         }
         if (Lower.Image != null)
         {
            Bmp = new Bitmap(Lower.Image);  // copy to avoid updgraded pixel format message
            Bmp.MakeTransparent();
            Lower.Image = Bmp;
         }
         if (Higher.Image != null)
         {
            Bmp = new Bitmap(Higher.Image);  // copy to avoid updgraded pixel format message
            Bmp.MakeTransparent();
            Higher.Image = Bmp;
         }
         
         // Ergometer / Dose label
         ErgoPharmLabel = new System.Windows.Forms.Label();
         // This label is built in code rather than in InitializeComponent. It occupies the
         // Slower/Faster top row across both buttons (156 units from x=4) and stays hidden until
         // an ergometer or pharmacological layout shows it.
         ErgoPharmLabel.Location = new System.Drawing.Point(Slower_T_X, Slower_T_Y);
         ErgoPharmLabel.Name = "ErgoPharmLabel";
         ErgoPharmLabel.Size = new System.Drawing.Size(ErgoPharmLabelWidth, Slower_H);
         ErgoPharmLabel.TabIndex = 7;
         ErgoPharmLabel.Text = "Ergometer Control";
         ErgoPharmLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         ErgoPharmLabel.BorderStyle = BorderStyle.Fixed3D;
         ErgoPharmLabel.Visible = false;
         // Takes the control's Arial 9 font set in InitializeComponent.
         ErgoPharmLabel.Font = this.Font;
         Controls.Add(ErgoPharmLabel);
         // Scaled after it is added, using its own unscaled Left and Top as the design position.
         m_Scaling.ScaleControl(ErgoPharmLabel, ErgoPharmLabel.Left, ErgoPharmLabel.Top, null);

         // Events
         StartTreadmillDelegate = null;
         StopTreadmillDelegate = null;
         SlowerDelegate = null;
         FasterDelegate = null;
         LowerDelegate = null;
         HigherDelegate = null;
         m_EventArgs = new EventArgs();
         
         // NOTE: The keyboard hooking is done on a per-test basis, and when swapping
         //       windows, to once full speed to forms that are being developed and directly
         //       supporting this control.
         m_WinHook = new LocalWindowsHook(HookType.WH_KEYBOARD);
         // Every keystroke the hook sees is routed to HookHandler.
         m_WinHook.HookInvoked += new LocalWindowsHook.HookEventHandler(HookHandler);
		}

      //--------------------------------------------------------------------------------
		private void DevControl_Load(object sender, System.EventArgs e)
		{
         // Don't do this in the designer!
         if (!DesignMode)
         {
            // DesignMode is only meaningful once the control is sited, so the check lives in Load
            // rather than the constructor. This keeps a designer-hosted instance from hooking the
            // keyboard.
            m_WinHook.Install();
         }
      }
      
      //--------------------------------------------------------------------------------
      private void PositionCtrl(Control Ctrl, int X, int Y, int W, int H)
      {
         // Converts a design-unit rectangle to pixels, with X and width through ScaleX and Y and
         // height through ScaleY.
         Ctrl.Left   = m_Scaling.ScaleX(X);
         Ctrl.Top    = m_Scaling.ScaleY(Y);
         Ctrl.Width  = m_Scaling.ScaleX(W);
         Ctrl.Height = m_Scaling.ScaleY(H);
      }

      //--------------------------------------------------------------------------------
      //
      //                             W I N    M E T H O D S
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
		protected override void Dispose( bool disposing )
		{
         if (disposing)
         {
            // Special font for "Main" button
            m_MainButtonFont.Dispose();
         }
			
         base.Dispose( disposing );
		}

      
      //--------------------------------------------------------------------------------
      //
      //                         P U B L I C    M E T H O D S
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
      public void ReleaseKeyboardHooks()
      {
         // The owner calls this before closing or switching windows. The DesignMode test mirrors
         // Load, so the hook is never uninstalled where it was never installed.
         if (!DesignMode)
         {
            m_WinHook.Uninstall();
         }
      }
      
      //--------------------------------------------------------------------------------
      //
      //                        W I N    G E N E R A T E D
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
         System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DevControl));
         this.Slower = new System.Windows.Forms.Button();
         this.Faster = new System.Windows.Forms.Button();
         this.Lower = new System.Windows.Forms.Button();
         this.Higher = new System.Windows.Forms.Button();
         this.MainButton = new System.Windows.Forms.Button();
         this.StatusLabel = new System.Windows.Forms.Label();
         this.Status = new System.Windows.Forms.Label();
         this.SuspendLayout();
         // 
         // Slower
         // 
         this.Slower.Image = ((System.Drawing.Image)(resources.GetObject("Slower.Image")));
         this.Slower.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
         this.Slower.Location = new System.Drawing.Point(4, 4);
         this.Slower.Name = "Slower";
         this.Slower.Size = new System.Drawing.Size(75, 23);
         this.Slower.TabIndex = 0;
         this.Slower.Text = "Slower";
         this.Slower.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
         this.Slower.MouseClick += new System.Windows.Forms.MouseEventHandler(this.Slower_MouseClick);
         // 
         // Faster
         // 
         this.Faster.Image = ((System.Drawing.Image)(resources.GetObject("Faster.Image")));
         this.Faster.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
         this.Faster.Location = new System.Drawing.Point(85, 4);
         this.Faster.Name = "Faster";
         this.Faster.Size = new System.Drawing.Size(75, 23);
         this.Faster.TabIndex = 1;
         this.Faster.Text = "Faster";
         this.Faster.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         this.Faster.MouseClick += new System.Windows.Forms.MouseEventHandler(this.Faster_MouseClick);
         // 
         // Lower
         // 
         this.Lower.Image = ((System.Drawing.Image)(resources.GetObject("Lower.Image")));
         this.Lower.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
         this.Lower.Location = new System.Drawing.Point(4, 76);
         this.Lower.Name = "Lower";
         this.Lower.Size = new System.Drawing.Size(75, 23);
         this.Lower.TabIndex = 2;
         this.Lower.Text = "Lower";
         this.Lower.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
         this.Lower.MouseClick += new System.Windows.Forms.MouseEventHandler(this.Lower_MouseClick);
         // 
         // Higher
         // 
         this.Higher.Image = ((System.Drawing.Image)(resources.GetObject("Higher.Image")));
         this.Higher.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
         this.Higher.Location = new System.Drawing.Point(85, 76);
         this.Higher.Name = "Higher";
         this.Higher.Size = new System.Drawing.Size(75, 23);
         this.Higher.TabIndex = 3;
         this.Higher.Text = "Higher";
         this.Higher.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         this.Higher.MouseClick += new System.Windows.Forms.MouseEventHandler(this.Higher_MouseClick);
         // 
         // MainButton
         // 
         this.MainButton.BackColor = System.Drawing.SystemColors.Control;
         this.MainButton.ForeColor = System.Drawing.SystemColors.ControlText;
         this.MainButton.Location = new System.Drawing.Point(4, 28);
         this.MainButton.Name = "MainButton";
         this.MainButton.Size = new System.Drawing.Size(156, Main_T_H);
         this.MainButton.TabIndex = 4;
         this.MainButton.Text = "Start Treadmill (F1)";
         this.MainButton.UseVisualStyleBackColor = false;
         this.MainButton.Click += new System.EventHandler(this.MainButton_Click);
         // 
         // StatusLabel
         // 
         this.StatusLabel.Location = new System.Drawing.Point(4, 104);
         this.StatusLabel.Name = "StatusLabel";
         this.StatusLabel.Size = new System.Drawing.Size(52, 20);
         this.StatusLabel.TabIndex = 5;
         this.StatusLabel.Text = "Status:";
         this.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // Status
         // 
         this.Status.BackColor = System.Drawing.SystemColors.Control;
         this.Status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
         this.Status.ForeColor = System.Drawing.SystemColors.ControlText;
         this.Status.Location = new System.Drawing.Point(60, 104);
         this.Status.Name = "Status";
         this.Status.Size = new System.Drawing.Size(100, 20);
         this.Status.TabIndex = 6;
         this.Status.Text = "Ready";
         this.Status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // DevControl
         // 
         this.Controls.Add(this.Status);
         this.Controls.Add(this.StatusLabel);
         this.Controls.Add(this.MainButton);
         this.Controls.Add(this.Higher);
         this.Controls.Add(this.Lower);
         this.Controls.Add(this.Faster);
         this.Controls.Add(this.Slower);
         this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((Byte)(0)));
         this.Name = "DevControl";
         this.Size = new System.Drawing.Size(164, 128);
         this.Load += new System.EventHandler(this.DevControl_Load);
         this.Paint += new System.Windows.Forms.PaintEventHandler(this.DevControl_Paint);
         this.ResumeLayout(false);

		}

      //--------------------------------------------------------------------------------
      /// <summary>
      /// WM_PAINT
      /// </summary>
      private void DevControl_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
      {
         Graphics g = e.Graphics;
         
         // Draws the four border edges from the rectangle worked out in the constructor, rather
         // than from the current client size.
         g.DrawLine(m_WhitePen, m_BorderRect.Left, m_BorderRect.Top, m_BorderRect.Left, m_BorderRect.Bottom);
         g.DrawLine(m_WhitePen, m_BorderRect.Left, m_BorderRect.Top, m_BorderRect.Right, m_BorderRect.Top);
         g.DrawLine(m_BlackPen, m_BorderRect.Left, m_BorderRect.Bottom, m_BorderRect.Right, m_BorderRect.Bottom);
         g.DrawLine(m_BlackPen, m_BorderRect.Right, m_BorderRect.Top, m_BorderRect.Right, m_BorderRect.Bottom);
      }
      

      //--------------------------------------------------------------------------------
      //
      //                        D I S P L A Y    M E T H O D S
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
      public void SetupDisplay(TestType Type)
      {
         // The type is stored before dispatching so the key handlers see the new mode. An
         // unrecognised value gets the treadmill layout but keeps its own value in m_TestType. F1
         // is then ignored, and the arrow keys are not held back by the not-started check even
         // though the buttons are disabled.
         m_TestType = Type;
         switch (m_TestType)
         {
            case TestType.Treadmill:
               SetupForTreadmill();
               break;
               
            case TestType.Ergometer:
               SetupForErgometer();
               break;

            case TestType.Pharmacological:
               SetupForPharmacological();
               break;

            default:
               SetupForTreadmill();
               break;            
         }         
      }

      //--------------------------------------------------------------------------------
      private void SetupForTreadmill()
      {
         // Every control except the ergometer/dose label is shown. The step buttons stay disabled
         // until DoStartTreadmill runs.
         Lower.Visible       = true;
         Higher.Visible      = true;
         Status.Visible      = true;
         StatusLabel.Visible = true;
         MainButton.Visible  = true;
         ErgoPharmLabel.Visible = false;
         EnableControls(false);

         // Moves Slower and Faster back to the top row, undoing the wider middle-row placement of
         // the other two layouts.
         PositionCtrl(Slower,   4,  4, 75, 23);
         PositionCtrl(Faster,  85, 4, 75, 23);
         
         Slower.Text     = m_RM.GetString("Slower");
         Faster.Text     = m_RM.GetString("Faster");
         MainButton.Text = m_RM.GetString("StartTreadmill");
         Lower.Text      = m_RM.GetString("Lower");
         Higher.Text     = m_RM.GetString("Higher");
      }

      //--------------------------------------------------------------------------------
      private void SetupForErgometer()
      {
         Lower.Visible = false;
         Higher.Visible = false;
         Status.Visible = true;
         StatusLabel.Visible = true;
         MainButton.Visible = false;
         ErgoPharmLabel.Visible = true;
         // This mode has no start step, so the step buttons are enabled at once.
         EnableControls(true);

         // Two buttons share the 164-unit design width: (164 - 12) / 2 = 76. Slower is placed at
         // x=4 and Faster at 4 + 76 + 2 = 82, ending at 158, in the main button's row (y 30,
         // height 44).
         int Button_W = (164 - (3 * 4)) / 2;
         PositionCtrl(Slower, 4, Main_T_Y, Button_W, Main_T_H);
         PositionCtrl(Faster, 4 + Button_W + 2, Main_T_Y, Button_W, Main_T_H);

         Slower.Text     = m_RM.GetString("Easier");
         Faster.Text     = m_RM.GetString("Harder");
         // Replaces the label's fixed placeholder text with the localized ergometer caption.
         ErgoPharmLabel.Text = m_RM.GetString("ErgometerControl");
      }

      //--------------------------------------------------------------------------------
      private void SetupForPharmacological()
      {
         Lower.Visible = false;
         Higher.Visible = false;
         // Unlike the ergometer layout, the status line is hidden too, so SetDeviceStatus has no
         // visible effect in this mode.
         Status.Visible = false;
         StatusLabel.Visible = false;
         MainButton.Visible = false;
         ErgoPharmLabel.Visible = true;
         EnableControls(true);

         int Button_W = (164 - (3 * 4)) / 2;
         PositionCtrl(Slower, 4, Main_T_Y, Button_W, Main_T_H);
         PositionCtrl(Faster, 4 + Button_W + 2, Main_T_Y, Button_W, Main_T_H);

         Slower.Text     = m_RM.GetString("Less");
         Faster.Text     = m_RM.GetString("More");
         ErgoPharmLabel.Text = m_RM.GetString("DoseControl");
      }

      //--------------------------------------------------------------------------------
      private void EnableControls(bool Enable)
      {
         // Only the four step buttons are affected; MainButton stays enabled in all states.
         Slower.Enabled = Enable;
         Faster.Enabled = Enable;
         Lower.Enabled = Enable;
         Higher.Enabled = Enable;
      }


      //--------------------------------------------------------------------------------
      //
      //                    B U T T O N    M E T H O D S
      //
      //--------------------------------------------------------------------------------

      //--------------------------------------------------------------------------------
      /// <summary>
      /// Called from the main test control when the treadmill has started AFTER
      /// the device has actually started.
      /// </summary>
      public void DoStartTreadmill()
      {
         // Shows the running state: a red main button with the localized stop caption and the step
         // buttons enabled.
         m_TreadmillStarted = true;
         MainButton.BackColor = Color.Red;
         MainButton.ForeColor = Color.White;
         MainButton.Text = m_RM.GetString("StopTreadmill");
         EnableControls(true);
      }
      
      //--------------------------------------------------------------------------------
      /// <summary>
      /// Called from the main test control when the treadmill has stopped AFTER
      /// the device has actually stoppeded.
      /// </summary>
      public void DoStopTreadmill()
      {
         // Restores the idle look with system colours and the start caption, and disables the step
         // buttons.
         m_TreadmillStarted = false;
         MainButton.BackColor = SystemColors.Control;
         MainButton.ForeColor = SystemColors.ControlText;
         MainButton.Text = m_RM.GetString("StartTreadmill");
         EnableControls(false);
      }
      
      //--------------------------------------------------------------------------------
      private void MainButton_Click(object sender, System.EventArgs e)
      {
         DoTreadmillStartStopLogic();
      }
      
      //--------------------------------------------------------------------------------
      private void DoTreadmillStartStopLogic()
      {
         // Fire the start/stop event
         if (m_TreadmillStarted == false)
         {
            // The flag is set before the event is raised. A handler that cannot start can call
            // DoStopTreadmill to clear it, which skips DoStartTreadmill below. With no subscribers
            // the display switches to started anyway.
            m_TreadmillStarted = true;
            if (StartTreadmillDelegate != null)
            {
               StartTreadmillDelegate(this, m_EventArgs);
            }

            // Do the rest of this AFTER the event handler has done its thing.
            // NOTE: Normally it starts the treadmill.
            if (m_TreadmillStarted == true)
            {
               DoStartTreadmill();
            }
         }
         else
         {
            // On stop, the display is reset before the event is raised, so StopTreadmill handlers
            // already see m_TreadmillStarted as false.
            DoStopTreadmill();
            if (StopTreadmillDelegate != null)
            {
               StopTreadmillDelegate(this, m_EventArgs);
            }
         }
      }

      //--------------------------------------------------------------------------------
      private void DoSlowerMouseDownLogic()
      {
			// Used by both the mouse and keyboard paths. The mouse path is held back only by the
			// buttons' Enabled state; the keyboard path is held back by the checks in the Process
			// methods.
			if (SlowerDelegate != null)
         {
            SlowerDelegate(this, m_EventArgs);
         }
      }
         
      //--------------------------------------------------------------------------------
      private void DoFasterMouseDownLogic()
      {
			if (FasterDelegate != null)
         {
            FasterDelegate(this, m_EventArgs);
         }
      }
         
      //--------------------------------------------------------------------------------
      private void DoLowerMouseDownLogic()
      {
			if (LowerDelegate != null)
         {
            LowerDelegate(this, m_EventArgs);
         }
      }
         
      //--------------------------------------------------------------------------------
      private void DoHigherMouseDownLogic()
      {
			if (HigherDelegate != null)
         {
            HigherDelegate(this, m_EventArgs);
         }
      }
         

      //--------------------------------------------------------------------------------
      //
      //                    K E Y B O A R D    M E T H O D S
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
      private void HookHandler(Object sender, HookEventArgs e)
      {
         // Cleared on every call so a key this control does not handle is left unclaimed. Only the
         // Process methods set it true.
         m_WinHook.HookEventProcessed = false;
         // A disabled control claims no keys, including F1.
         if (this.Enabled == false) return;
         int lParam = (int)e.lParam;
         int wParam = (int)e.wParam;
         bool bKeyDown;
         // Bit 31 of lParam is the keyboard hook's transition flag: 0 while the key is pressed and
         // 1 on release. For example, 0xC0000001 reads as a release.
         if ((lParam & 0x80000000) == 0) bKeyDown = true;
         else                            bKeyDown = false;
         // wParam carries the virtual key code of the key.
         switch(wParam)
         {
            case VK_F1:
               ProcessF1(bKeyDown);
               break;
            case VK_LEFT:
               // When StressDataForm is the active form, the arrow keys are left unclaimed for
               // that form; F1 has no such check.
               if ((Form.ActiveForm is StressDataForm)  == false)
               {
                  ProcessLeftArrow(bKeyDown);  
               }
               break;            
            case VK_UP:
               if ((Form.ActiveForm is StressDataForm)  == false)
               {
                  ProcessUpArrow(bKeyDown);  
               }
               break;            
            case VK_RIGHT:
               if ((Form.ActiveForm is StressDataForm)  == false)
               {
                  ProcessRightArrow(bKeyDown);  
               }
               break;            
            case VK_DOWN:
               if ((Form.ActiveForm is StressDataForm)  == false)
               {
                  ProcessDownArrow(bKeyDown);  
               }
               break;
         }         
      }
      
      //--------------------------------------------------------------------------------
      /// <summary>
      /// F1 toggles the Treadmill Start/Stop button
      /// </summary>
      private void ProcessF1(bool KeyDown)
      {
         // Outside treadmill mode F1 is not claimed, so it passes on for its usual use.
         if (m_TestType != TestType.Treadmill) return;
         
         // F1 is claimed for both press and release while in treadmill mode.
         m_WinHook.HookEventProcessed = true;
         if (KeyDown == true)
         {
            // The latch makes one press toggle start/stop once, however long F1 is held.
            if (m_F1KeyDown == false)
            {
               m_F1KeyDown = true;
               DoTreadmillStartStopLogic();
            }
         }
         else
         {
            m_F1KeyDown = false;
         }
      }
      
      //--------------------------------------------------------------------------------
      private void ProcessLeftArrow(bool KeyDown)
      {
         // The left arrow is claimed even when its press is ignored below; it maps to Slower.
         m_WinHook.HookEventProcessed = true;
         if (KeyDown == true)
         {
            // In treadmill mode, arrows do nothing until the treadmill has started, matching the
            // disabled buttons.
            if (m_TestType == TestType.Treadmill && m_TreadmillStarted == false) return;
            if (m_LeftArrowKeyDown == false)
            {
               m_LeftArrowKeyDown = true;
               m_LeftArrowKeyUp = false;
               // fire the event
               DoSlowerMouseDownLogic();
            }
         }
         else
         {
            // The first release clears the press latch, which re-arms the key for its next press.
            if (m_LeftArrowKeyUp == false)
            {
               m_LeftArrowKeyUp = true;
               m_LeftArrowKeyDown = false;
            }
         }
      }
      
      //--------------------------------------------------------------------------------
      private void ProcessRightArrow(bool KeyDown)
      {
         // Same latch scheme as the left arrow; the right arrow maps to Faster.
         m_WinHook.HookEventProcessed = true;
         if (KeyDown == true)
         {
            if (m_TestType == TestType.Treadmill && m_TreadmillStarted == false) return;
            if (m_RightArrowKeyDown == false)
            {
               m_RightArrowKeyDown = true;
               m_RightArrowKeyUp = false;
               // fire the event
               DoFasterMouseDownLogic();
            }
         }
         else
         {
            if (m_RightArrowKeyUp == false)
            {
               m_RightArrowKeyUp = true;
               m_RightArrowKeyDown = false;
            }
         }
      }
      
      //--------------------------------------------------------------------------------
      private void ProcessDownArrow(bool KeyDown)
      {
         // Same latch scheme as the left arrow; the down arrow maps to Lower.
         m_WinHook.HookEventProcessed = true;
         if (KeyDown == true)
         {
            if (m_TestType == TestType.Treadmill && m_TreadmillStarted == false) return;
            if (m_DownArrowKeyDown == false)
            {
               m_DownArrowKeyDown = true;
               m_DownArrowKeyUp = false;
               // fire the event
               DoLowerMouseDownLogic();
            }
         }
         else
         {
            if (m_DownArrowKeyUp == false)
            {
               m_DownArrowKeyUp = true;
               m_DownArrowKeyDown = false;
            }
         }
      }
      
      //--------------------------------------------------------------------------------
      private void ProcessUpArrow(bool KeyDown)
      {
         // Same latch scheme as the left arrow; the up arrow maps to Higher.
         m_WinHook.HookEventProcessed = true;
         if (KeyDown == true)
         {
            if (m_TestType == TestType.Treadmill && m_TreadmillStarted == false) return;
            if (m_UpArrowKeyDown == false)
            {
               m_UpArrowKeyDown = true;
               m_UpArrowKeyUp = false;
               // fire the event
               DoHigherMouseDownLogic();
            }
         }
         else
         {
            if (m_UpArrowKeyUp == false)
            {
               m_UpArrowKeyUp = true;
               m_UpArrowKeyDown = false;
            }
         }
      }
      
      //--------------------------------------------------------------------------------
      //
      //             E X T E R N A L   C O N T R O L   M E T H O D S
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
      public void SetDeviceStatus(string str, Color TextClr, Color BackClr)
      {
         // Lets the owner report device state with its own text and colours. Nothing here resets
         // them, so they stay until the next call.
         Status.Text = str;
         Status.ForeColor = TextClr;
         Status.BackColor = BackClr;
      }
      

      //--------------------------------------------------------------------------------
      //
      //                       M O U S E    H A N D L E R S
      //
      //--------------------------------------------------------------------------------
      //--------------------------------------------------------------------------------
      /// <summary>
      /// Slower/Less
      /// </summary>
      private void Slower_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
      {
         // The step buttons are wired to MouseClick rather than Click, so Space or Enter on a
         // focused step button raises nothing, while MainButton uses Click and does respond to
         // them.
         DoSlowerMouseDownLogic();
      }
      
      //--------------------------------------------------------------------------------
      /// <summary>
      /// Faster/More
      /// </summary>
      private void Faster_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
      {
         DoFasterMouseDownLogic();
      }

      //--------------------------------------------------------------------------------
      /// <summary>
      /// Lower
      /// </summary>
      private void Lower_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
      {
         DoLowerMouseDownLogic();
      }

      //--------------------------------------------------------------------------------
      /// <summary>
      /// Higher
      /// </summary>
      private void Higher_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
      {
         DoHigherMouseDownLogic();
      }
   }
}
