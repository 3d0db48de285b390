/*
 * Shows a small dialog where the user picks a document generator and then one of that generator's
 * printers; both lists come from DatabaseHelper. The constructor fills the generator box, and each
 * change of generator reloads the printer box through PopulatePrinters. The printer box is enabled
 * only after printers have been loaded for a chosen generator. The caller reads SelectedGenerator
 * and SelectedPrinter after the OK or Cancel result. The background is painted as a vertical
 * gradient from white to the current theme's form colour.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class DocumentGeneratorPrinterSelectionForm : Form
	{
		private ErrorHandler _errorHandler = new ErrorHandler();
		private DatabaseHelper _dbHelper = new DatabaseHelper();

		private System.ComponentModel.IContainer components;

		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.ComboBox _generatorComboBox;
		private System.Windows.Forms.ComboBox _printerComboBox;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Button _okButton;
		private System.Windows.Forms.Button _cancelButton;

		/// <summary>
		/// Used when there is no earlier choice. The printer box stays disabled until a generator
		/// that has printers is chosen.
		/// </summary>
		public DocumentGeneratorPrinterSelectionForm()
		{
			InitializeComponent();
			PopulateGenerators();

			_printerComboBox.Enabled = false;
		}

		/// <summary>
		/// Restores an earlier choice in a fixed order: select the generator by text, load its
		/// printers, then select the printer. Both boxes are drop-down lists, so the printer text
		/// can only match an item after its list has been loaded.
		/// </summary>
		public DocumentGeneratorPrinterSelectionForm( string csGenerator, string csPrinter )
		{
			InitializeComponent();
			PopulateGenerators();

			_printerComboBox.Enabled = false;

			_generatorComboBox.Text = csGenerator;
			PopulatePrinters();
			_printerComboBox.Text = csPrinter;
		}

		protected override void OnResize(System.EventArgs e)
		{
			try
			{
				base.OnResize (e);

				// Forces a full repaint so the gradient is redrawn at the new client size.
				this.Invalidate();
			}
			catch (Exception)
			{
				base.OnResize (e);
			}
		}

		protected override void OnPaintBackground(System.Windows.Forms.PaintEventArgs e)
		{
			try
			{
				// If the brush cannot be built, for example when the client area has zero size,
				// the base background is painted instead.
				LinearGradientBrush gradientBrush = new LinearGradientBrush(this.ClientRectangle,
					Color.White,
					GlobalSettings.CurrentTheme.FormColor,
					LinearGradientMode.Vertical);

				e.Graphics.FillRectangle(gradientBrush, ClientRectangle);

				gradientBrush.Dispose();
			}
			catch (Exception)
			{
				base.OnPaintBackground (e);
			}
		}

		/// <summary> 
		/// Populate generators into the combo box.
		/// </summary>
		private void PopulateGenerators()
		{
			try
			{
				this._generatorComboBox.Items.Clear();

				string[] astrGenerators = _dbHelper.GetAvailableGenerators();
				// On null the box is left empty, without the blank entry.
				if (astrGenerators == null)
				{
					return;
				}

				// The leading blank entry lets the user choose no generator.
				_generatorComboBox.Items.Add(String.Empty);
				_generatorComboBox.Items.AddRange(astrGenerators);
			}
			catch (Exception error)
			{
				// The exception is wrapped and rethrown, so a failure here makes the constructor
				// fail.
				throw new Exception("Fail to populate Generation Servers.", error);
			}
		}

		/// <summary> 
		/// Populate printers into the combo box.
		/// </summary>
		private void PopulatePrinters()
		{
			try
			{
				String generator = (String)_generatorComboBox.SelectedItem;

				// Choosing the blank entry disables the printer box but leaves its earlier items
				// in place.
				if (generator == String.Empty)
				{
					_printerComboBox.Enabled = false;
					return;
				}

				this._printerComboBox.Items.Clear();

				string[][] aastrPrinters = _dbHelper.GetAvailablePrinters(generator);

				// When there is no printer data, the box keeps its current items and enabled
				// state.
				if (aastrPrinters == null)
				{
					return;
				}

				_printerComboBox.Items.Add(String.Empty);

				foreach (string[] iter in aastrPrinters)
				{
					// The second element of each printer row is the name that is shown and later
					// returned.
					_printerComboBox.Items.Add(iter[1]);
				}

				_printerComboBox.Enabled = true;
			}
			catch (Exception error)
			{
				// Errors are shown to the user rather than passed to the caller.
				_errorHandler.HandleException(error, "Fail to populate available printers for the selected generator.");
			}
		}

		private void OnGeneratorSelectionChanged(object sender, EventArgs e)
		{
			try
			{
				PopulatePrinters();
			}
			catch (Exception error)
			{
				_errorHandler.HandleException(error, "Fail to handle generator selection event.");
			}
		}

		public string SelectedGenerator
		{
			// This is empty when the blank entry, or nothing, is selected.
			get { return _generatorComboBox.Text; }
		}

		public string SelectedPrinter
		{
			get { return _printerComboBox.Text; }
		}

		private void OnFormLoad(object sender, System.EventArgs e)
		{
			try
			{
				// Any failure while reading the theme is ignored so that the form still loads.
				groupBox1.BackColor = GlobalSettings.CurrentTheme.FormColor;
			}
			catch (Exception)
			{
			}
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this._generatorComboBox = new System.Windows.Forms.ComboBox();
			this._printerComboBox = new System.Windows.Forms.ComboBox();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this._okButton = new System.Windows.Forms.Button();
			this._cancelButton = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.BackColor = System.Drawing.Color.Transparent;
			this.label1.Location = new System.Drawing.Point(12, 9);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(247, 13);
			this.label1.TabIndex = 0;
			this.label1.Text = "Please select a document generator and/or printer.";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.Location = new System.Drawing.Point(4, 34);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(57, 13);
			this.label2.TabIndex = 1;
			this.label2.Text = "Generator:";
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.BackColor = System.Drawing.Color.Transparent;
			this.label3.Location = new System.Drawing.Point(21, 61);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(40, 13);
			this.label3.TabIndex = 2;
			this.label3.Text = "Printer:";
			// 
			// _generatorComboBox
			// 
			this._generatorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._generatorComboBox.FormattingEnabled = true;
			this._generatorComboBox.Location = new System.Drawing.Point(61, 32);
			this._generatorComboBox.Name = "_generatorComboBox";
			this._generatorComboBox.Size = new System.Drawing.Size(318, 21);
			this._generatorComboBox.TabIndex = 3;
			this._generatorComboBox.SelectedIndexChanged += new System.EventHandler(this.OnGeneratorSelectionChanged);
			// 
			// _printerComboBox
			// 
			this._printerComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._printerComboBox.FormattingEnabled = true;
			this._printerComboBox.Location = new System.Drawing.Point(61, 59);
			this._printerComboBox.Name = "_printerComboBox";
			this._printerComboBox.Size = new System.Drawing.Size(318, 21);
			this._printerComboBox.TabIndex = 4;
			// 
			// groupBox1
			// 
			this.groupBox1.Location = new System.Drawing.Point(-15, 86);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(500, 3);
			this.groupBox1.TabIndex = 5;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "groupBox1";
			// 
			// _okButton
			// 
			this._okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this._okButton.Location = new System.Drawing.Point(223, 95);
			this._okButton.Name = "_okButton";
			this._okButton.Size = new System.Drawing.Size(75, 23);
			this._okButton.TabIndex = 6;
			this._okButton.Text = "Ok";
			this._okButton.UseVisualStyleBackColor = true;
			// 
			// _cancelButton
			// 
			this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelButton.Location = new System.Drawing.Point(304, 95);
			this._cancelButton.Name = "_cancelButton";
			this._cancelButton.Size = new System.Drawing.Size(75, 23);
			this._cancelButton.TabIndex = 7;
			this._cancelButton.Text = "Cancel";
			this._cancelButton.UseVisualStyleBackColor = true;
			// 
			// DocumentGeneratorPrinterSelectionForm
			// 
			this.AcceptButton = this._okButton;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this._cancelButton;
			this.ClientSize = new System.Drawing.Size(391, 124);
			this.Controls.Add(this._cancelButton);
			this.Controls.Add(this._okButton);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this._printerComboBox);
			this.Controls.Add(this._generatorComboBox);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "DocumentGeneratorPrinterSelectionForm";
			this.RightToLeftLayout = true;
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Select Generator/ Printer";
			this.Load += new System.EventHandler(this.OnFormLoad);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
	}
}
