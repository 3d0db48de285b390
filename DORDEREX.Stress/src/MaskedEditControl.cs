/*
 * A TextBox that filters each key press according to three mode flags: whole numbers, numbers with
 * at most one decimal place, or minutes and seconds as mm:ss. It also checks the text against
 * inclusive ranges when the control validates. Only one mode acts: DigitOnly is checked first,
 * then DecimalOnly, then TimeSpanOnly. The mm:ss mode keeps typing state in m_DigitPos and
 * m_DelimitNumber, which the key handler, the Text setter and SetTextStageTimeMMSS all update.
 * Errors are shown through a single ErrorProvider.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for MaskedEditControl.
	/// </summary>
	internal class MaskedEditControl : TextBox
	{

		#region fields

		/// <summary>
		/// Created inside components by InitializeComponent, so Dispose releases it. Every mask and
		/// range check reports through it.
		/// </summary>
		private System.Windows.Forms.ErrorProvider errorProvider1;
		private System.ComponentModel.IContainer components;

		#endregion

		#region Properties

		bool m_AllowEmpty = true;

		bool m_DigitOnly = false;
		bool m_DecimalOnly = false;
		bool m_TimeSpanOnly = false;

		/// <summary>
		/// Count of digits typed in mm:ss mode. A value of 2 means the minutes are complete, and 4
		/// means the key is the first seconds digit.
		/// </summary>
		int m_DigitPos = 0;
		/// <summary>
		/// 1 once a ':' is known to be in the text, otherwise 0. Only the code inserts the colon,
		/// because typing ':' is rejected as a non-digit.
		/// </summary>
		int m_DelimitNumber = 0;

		/// <summary>
		/// Both bounds start at 0, so with DigitOnly set and no range assigned, only values equal
		/// to 0 pass validation.
		/// </summary>
		int m_RangeIntMin;
		int m_RangeIntMax;

		double m_RangeFloatMin;
		double m_RangeFloatMax;

		TimeSpan m_RangeTSMin;
		TimeSpan m_RangeTSMax;

		public bool DecimalOnly
		{
			get {return m_DecimalOnly;}
			set {m_DecimalOnly = value;}
		}

		public bool DigitOnly
		{
			get {return m_DigitOnly;}
			set {m_DigitOnly = value;}
		}

		public bool TimeSpanOnly
		{
			get {return m_TimeSpanOnly;}
			set {m_TimeSpanOnly = value;}
		}

		public bool AllowEmpty
		{
			get {return m_AllowEmpty;}
			set {m_AllowEmpty = value;}
		}

		public int RangeIntMin
		{
			get {return m_RangeIntMin;}
			set {m_RangeIntMin	= value;}
		}
	
		public int RangeIntMax
		{
			get {return m_RangeIntMax;}
			set {m_RangeIntMax = value;}
		}

		public double RangeFloatMin
		{
			get {return m_RangeFloatMin;}
			set {m_RangeFloatMin = value;}
		}

		public double RangeFloatMax
		{
			get {return m_RangeFloatMax;}
			set {m_RangeFloatMax = value;}
		}

		public TimeSpan RangeTimeSpanMin
		{
			get {return m_RangeTSMin;}
			set {m_RangeTSMin = value;}
		}

		public TimeSpan RangeTimeSpanMax
		{
			get {return m_RangeTSMax;}
			set {m_RangeTSMax = value;}
		}
				
		/// <summary>
		/// Examples: "12:34" gives 12 minutes 34 seconds, "3:" gives 3 minutes, and "75:10" gives 1
		/// hour 15 minutes 10 seconds. Non-digit parts make int.Parse throw FormatException, and
		/// parts after a second colon are ignored.
		/// </summary>
		public TimeSpan ToTimeSpan()
		{
			if (Text.Length == 0)
				return new TimeSpan(0);

			// This writes back to the control. Reading the value therefore turns "5" into "5:00"
			// on screen and, in mm:ss mode, sets m_DelimitNumber through the Text setter.
			if (Text.IndexOf(':') == -1)
				Text += ":00";

			string[] strTsGroup = Text.Split(':');
			if (strTsGroup.Length < 2)
				throw new InvalidOperationException("Not in 'mm:ss' format!");

			string strMinute = (string)strTsGroup.GetValue(0);
			string strSecond = (string)strTsGroup.GetValue(1);

			if (strMinute == string.Empty)
				strMinute = "00";
			if (strSecond == string.Empty)
				strSecond = "00";

			int m = int.Parse(strMinute);
			int s = int.Parse(strSecond);

			TimeSpan ts = new TimeSpan(0, 0, m, s, 0);
			return ts;
		}

		// set text with max 99:59 because TimeSpan ts can not indicate 2hours 41's seconds
		public void SetTextStageTimeMMSS(TimeSpan ts)
		{
			// TotalMinutes is truncated and includes hours, so 1 h 5 min 7 s shows as "65:07". #00
			// pads to two digits but does not cap, so 125 minutes shows as "125:00".
			this.Text = string.Format("{0:#00}:{1:#00}", (int)ts.TotalMinutes, ts.Seconds);
			// Set here regardless of mode, so the key mask will not add a second colon.
			m_DelimitNumber = 1;
		}

		/// <summary>
		/// Hides TextBox.Text rather than overriding it. Only assignments through a
		/// MaskedEditControl reference reach this setter, so code holding the control as a TextBox
		/// or Control, and AppendText, leave m_DelimitNumber unchanged.
		/// </summary>
		new public string Text
		{
			get {return base.Text;} 
			set
			{
				base.Text = value;
				if (this.TimeSpanOnly)
					m_DelimitNumber = 1;
			}
		}
		#endregion

		#region Constructor, Deconstructor

		public MaskedEditControl()
		{
			InitializeComponent();
			if (m_DigitOnly)
				this.Text = "0";
			else if (m_DecimalOnly)
				this.Text = "0.0";
			else if (this.m_TimeSpanOnly)
			{
				this.Text = "00:00";
				m_DelimitNumber = 1;
			}
		}
		#endregion

		
		#region Component Designer generated code
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
			((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
			this.SuspendLayout();
			// 
			// errorProvider1
			// 
			this.errorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
			((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
		
		#region Mask Edit methods

		// OnKeyPress Event
		protected override void OnKeyPress(KeyPressEventArgs e)
		{	
			if (m_DigitOnly)
				MaskDigit(e);
			else if (m_DecimalOnly)
				MaskDecimal(e);
			else if (m_TimeSpanOnly)
				MaskTimeSpan(e);

			// Called after the mask, so KeyPress handlers on the control already see Handled as
			// the mask set it.
			base.OnKeyPress(e);
		}


		private void MaskDigit(KeyPressEventArgs e)
		{
			// Control characters such as Backspace always pass, so editing keys keep working.
			if (Char.IsDigit(e.KeyChar) || Char.IsControl(e.KeyChar))
			{
				this.errorProvider1.SetError(this, "");
				e.Handled = false;
			}
			else
			{
				e.Handled = true;
				this.errorProvider1.SetError(this, GenFunc.LoadString("DigitOnly"));
			}
		}

		private void MaskDecimal(KeyPressEventArgs e)
		{
			if (Char.IsDigit(e.KeyChar))
			{
				// The key is judged as if it were added at the end, whatever the caret position or
				// selection.
				string strEditText = this.Text + e.KeyChar;

				// Example: "12.5" plus '3' gives dotPos 2 and inputPos 4, a gap of 2, so the key
				// is blocked without an error message. "12." plus '5' gives a gap of 1 and passes.
				// A dot at index 0 fails dotPos > 0, so ".53" is allowed.
				int dotPos = strEditText.IndexOf('.');
				int inputPos = strEditText.LastIndexOf(e.KeyChar);

				// decimal disable 
				if (dotPos > 0 && inputPos - dotPos >= 2)
					e.Handled = true;
				else
				{
					e.Handled = false;
					this.errorProvider1.SetError(this, "");
				}
			}
			else if (e.KeyChar == '.')
			{
				// Only one dot is allowed, judged on the whole current text even if the existing
				// dot is selected for replacement.
				if (this.Text.IndexOf('.') >= 0)
						e.Handled = true;
				else
				{
					e.Handled = false;
					this.errorProvider1.SetError(this, "");
				}
			}
			else if (Char.IsControl(e.KeyChar))
			{
				e.Handled = false;
				this.errorProvider1.SetError(this, "");
			}
			else
			{
				e.Handled = true;
				this.errorProvider1.SetError(this, GenFunc.LoadString("DigitOrPeriodOnly"));
			}
		}
	
		private void MaskTimeSpan(KeyPressEventArgs e)
		{
			int textLen = this.Text.Length;
			int delimitPos = this.Text.IndexOf(":");

			// check current editing row pos
			if (this.SelectedText == this.Text)		// All selected
			{
				// The whole text is about to be replaced, so the typing state restarts from the
				// selection start.
				delimitPos = -1;
				m_DigitPos = this.SelectionStart;
				m_DelimitNumber = 0;
			}
			else if (this.SelectedText != string.Empty)	// Partially selected
			{
				// A selection that covers the colon rejects the key, so the colon cannot be
				// overwritten.
				if (this.SelectedText.IndexOf(':') != -1)
				{
					e.Handled = true;
					return;
				}

				m_DigitPos = this.SelectionStart;
			}
			else		// no text selected
			{
				// Five characters is a full "mm:ss", so without a selection only control keys get
				// through.
				if (textLen > 4 && !Char.IsControl(e.KeyChar))
				{
					e.Handled = true;
					this.errorProvider1.SetError(this, GenFunc.LoadString("StageTimeFormat"));
					return;
				}
			}

			
			if (Char.IsDigit(e.KeyChar) || Char.IsControl(e.KeyChar))
			{
				this.errorProvider1.SetError(this, "");
				if (Char.IsDigit(e.KeyChar))
				{
					m_DigitPos++;

					// On the second minutes digit, the code appends the digit and the colon itself
					// and marks the key handled, so the TextBox does not insert the digit again.
					// Example: "1" plus '2' becomes "12:" with m_DigitPos at 3. AppendText writes
					// at the end, so this assumes typing at the end.
					if (m_DigitPos == 2 && m_DelimitNumber < 1) 
					{
						this.AppendText(e.KeyChar.ToString());
						this.AppendText(":");
						m_DelimitNumber = 1;
						m_DigitPos++;
						e.Handled = true;
					}

					else if (m_DigitPos == 3 && m_DelimitNumber < 1)
					{
						// Reached after the colon was erased. Example: in "12" the colon goes in
						// first and the TextBox then inserts the digit, giving "12:x". m_DigitPos
						// becomes 4, so the seconds check below still runs.
						this.AppendText(":");
						m_DelimitNumber = 1;
						m_DigitPos++;
					}

					// seconds could not be more then 5
					if (m_DigitPos == 4)
					{
						string str2 = e.KeyChar.ToString();
						// Example: "12:" plus '7' is refused and m_DigitPos steps back to 3, so
						// the next digit is checked again; '4' would pass.
						if (int.Parse(str2) > 5)
						{
							this.errorProvider1.SetError(this, GenFunc.LoadString("InvalidTimeSpanSS"));
							m_DigitPos--;
							e.Handled = true;
							return;
						}
					}
				}
				else
				{
					e.Handled = false;
					// A control key such as Backspace with the colon last, as in "12:" (length 3,
					// colon at 2), marks the colon as gone. m_DigitPos is then set to the length
					// the text has after one character is removed.
					if (textLen - delimitPos == 1)
						m_DelimitNumber = 0;
					m_DigitPos = textLen - 1;
				}
			}
			else
			{
				e.Handled = true;
				this.errorProvider1.SetError(this, GenFunc.LoadString("DigitOnly"));
			}
		}
		
		// OnValidating Event
		protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
		{
			MaskedEditControl mctl = this;

			if ( mctl.Text.Length == 0)
			{
				// can't be empty 
				if (!AllowEmpty)
				{
					// This message is fixed English, unlike the key masks, which load theirs
					// through GenFunc.LoadString.
					this.errorProvider1.SetError(this, "Must enter a value.");
					mctl.Focus();
				}
			}
			else
			{
				if (mctl.m_DigitOnly)
				{
					// Text that is not a whole number, for example text that was pasted in, gets
					// the range message.
					int value;
					// Bounds are inclusive: with a range of 1 to 10, "10" passes while "11" or
					// "1.5" fails.
					if (!int.TryParse(mctl.Text, out value) || value < mctl.m_RangeIntMin || value > mctl.m_RangeIntMax)
					{
						this.errorProvider1.SetError(this, "Must enter an integer between " + mctl.RangeIntMin.ToString() + " and " + mctl.RangeIntMax.ToString());
						mctl.SelectAll();
						mctl.Focus();	
					}
				}
				else if (mctl.m_DecimalOnly)
				{
					double value;

					// double.TryParse uses the current culture, so the decimal separator it
					// accepts follows system settings, while the key mask only admits '.'.
					if (!double.TryParse(mctl.Text, out value) || value < mctl.RangeFloatMin || value > mctl.RangeFloatMax)
					{
						this.errorProvider1.SetError(this, "Must enter a value between " + mctl.RangeFloatMin.ToString() + " and " + mctl.RangeFloatMax.ToString());
						mctl.SelectAll();
						mctl.Focus();
					}
				}
				else if (mctl.m_TimeSpanOnly)
				{
					// ToTimeSpan throws FormatException on pasted non-digit text and may rewrite
					// Text by appending ":00".
					TimeSpan ts = this.ToTimeSpan();
					if (ts < mctl.m_RangeTSMin || ts > mctl.m_RangeTSMax)
					{
						// Uses the Minutes and Seconds components, not TotalMinutes as
						// SetTextStageTimeMMSS does, so a bound of 1 h 30 min prints as 30:00.
						string strTimeSpan = string.Format("{0:#00}:{1:#00} and {2:#00}:{3:#00}", m_RangeTSMin.Minutes, m_RangeTSMin.Seconds, m_RangeTSMax.Minutes, m_RangeTSMax.Seconds);
						this.errorProvider1.SetError(this, "Must enter a value between " + strTimeSpan);
						mctl.SelectAll();
						mctl.Focus();
					}
				}
			}
			// e.Cancel is not touched, so a failed check only marks the error, selects the text
			// and refocuses.
			base.OnValidating(e);
		}
		#endregion

		#region Method

		public void ShowErrorMessage(string str)
		{
			// An empty string clears the icon, as the key masks do.
			this.errorProvider1.SetError(this, str);
		}

		/// <summary>
		/// Returns true only for empty text when AllowEmpty is false. Empty text that is allowed
		/// counts as not blank.
		/// </summary>
		public bool IsBlank()
		{
			if (Text.Length == 0)
			{
				if (!AllowEmpty)
				{
					GenFunc.ShowErrorMessage("EmptyDataError");
					this.Focus();
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// With a '.', the last character must be 0, 5 or the dot itself, so 12.5, 12.0 and "12."
		/// pass and 12.3 fails. Other numbers pass; text that is not a number, such as ".", fails.
		/// </summary>
		public bool IsValidDecimalGrade()
		{
			double grade;
			// && binds tighter than ||, so text that fails to parse is rejected first. The ending
			// checks apply only to parsed text that contains a dot, so "1.25" and "1.50" pass.
			if (!double.TryParse(Text, out grade)
				|| Text.Contains(".") && !Text.EndsWith("0") && !Text.EndsWith("5") && !Text.EndsWith("."))
			{
				GenFunc.ShowErrorMessage("InvalidDecimalGrade");
				this.Focus();
				return false;
			}
			return true;
		}


		#endregion
	}
}
