/*
 * Builds the eleven-tab mark properties dialog and hooks control events to handlers.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using ImageGear.Core;

namespace ImageGear.ART.Forms
{
	public partial class ImGearARTPropertyDialog : System.Windows.Forms.Form
	{
		/// <summary>
		/// Layout stays suspended until all properties are set, avoiding repeated relayouts.
		/// </summary>
		private void InitializeComponent()
		{
			this.tabAttrs = new System.Windows.Forms.TabControl();
			this.tabFont = new System.Windows.Forms.TabPage();
			this.lblFont = new System.Windows.Forms.Label();
			this.btnFont = new System.Windows.Forms.Button();
			this.tabImage = new System.Windows.Forms.TabPage();
			this.comboImageAlign2 = new System.Windows.Forms.ComboBox();
			this.txtImageAspect = new System.Windows.Forms.TextBox();
			this.lblImageAspect = new System.Windows.Forms.Label();
			this.comboImageFitMode = new System.Windows.Forms.ComboBox();
			this.lblImageFitMode = new System.Windows.Forms.Label();
			this.comboImageOrientation = new System.Windows.Forms.ComboBox();
			this.lblImageOrientation = new System.Windows.Forms.Label();
			this.lblImageAlign = new System.Windows.Forms.Label();
			this.comboImageAlign = new System.Windows.Forms.ComboBox();
			this.tabPin = new System.Windows.Forms.TabPage();
			this.lblPinAlign = new System.Windows.Forms.Label();
			this.comboPinAlign = new System.Windows.Forms.ComboBox();
			this.chkNoPin = new System.Windows.Forms.CheckBox();
			this.tabCallout = new System.Windows.Forms.TabPage();
			this.chkNoCalloutColor = new System.Windows.Forms.CheckBox();
			this.btnCalloutColor = new System.Windows.Forms.Button();
			this.lblCalloutColor = new System.Windows.Forms.Label();
			this.comboCalloutType = new System.Windows.Forms.ComboBox();
			this.lblCalloutType = new System.Windows.Forms.Label();
			this.chkNoCalloutAttrs = new System.Windows.Forms.CheckBox();
			this.chkNoCallout = new System.Windows.Forms.CheckBox();
			this.numCalloutWidth = new System.Windows.Forms.NumericUpDown();
			this.lblCalloutWidth = new System.Windows.Forms.Label();
			this.comboCalloutStyle = new System.Windows.Forms.ComboBox();
			this.lblCalloutStyle = new System.Windows.Forms.Label();
			this.tabShape = new System.Windows.Forms.TabPage();
			this.labelJoin = new System.Windows.Forms.Label();
			this.labelCap = new System.Windows.Forms.Label();
			this.comboJoin = new System.Windows.Forms.ComboBox();
			this.comboCap = new System.Windows.Forms.ComboBox();
			this.checkBoxLabelVisible = new System.Windows.Forms.CheckBox();
			this.chkAutoSize = new System.Windows.Forms.CheckBox();
			this.chkVisible = new System.Windows.Forms.CheckBox();
			this.chkShading = new System.Windows.Forms.CheckBox();
			this.chkNoBorder = new System.Windows.Forms.CheckBox();
			this.chkClosed = new System.Windows.Forms.CheckBox();
			this.numEndAng = new System.Windows.Forms.NumericUpDown();
			this.lblEndAng = new System.Windows.Forms.Label();
			this.lblEndLen = new System.Windows.Forms.Label();
			this.lblStartAngle = new System.Windows.Forms.Label();
			this.lblStartLen = new System.Windows.Forms.Label();
			this.numStartAng = new System.Windows.Forms.NumericUpDown();
			this.numEndLen = new System.Windows.Forms.NumericUpDown();
			this.numStartLen = new System.Windows.Forms.NumericUpDown();
			this.comboEnd = new System.Windows.Forms.ComboBox();
			this.comboStart = new System.Windows.Forms.ComboBox();
			this.lblEnd = new System.Windows.Forms.Label();
			this.lblStart = new System.Windows.Forms.Label();
			this.numWidth = new System.Windows.Forms.NumericUpDown();
			this.lblWidth = new System.Windows.Forms.Label();
			this.comboStyle = new System.Windows.Forms.ComboBox();
			this.lblStyle = new System.Windows.Forms.Label();
			this.tabText = new System.Windows.Forms.TabPage();
			this.labelPadding = new System.Windows.Forms.Label();
			this.numericUpDownPadding = new System.Windows.Forms.NumericUpDown();
			this.comboTextType = new System.Windows.Forms.ComboBox();
			this.chkWrap = new System.Windows.Forms.CheckBox();
			this.txtText = new System.Windows.Forms.TextBox();
			this.tabColor = new System.Windows.Forms.TabPage();
			this.chkNoColor4 = new System.Windows.Forms.CheckBox();
			this.btnColor4 = new System.Windows.Forms.Button();
			this.lblColor4 = new System.Windows.Forms.Label();
			this.chkNoColor3 = new System.Windows.Forms.CheckBox();
			this.chkNoColor2 = new System.Windows.Forms.CheckBox();
			this.chkNoColor1 = new System.Windows.Forms.CheckBox();
			this.lblOpacity = new System.Windows.Forms.Label();
			this.trackOpacity = new System.Windows.Forms.TrackBar();
			this.btnColor3 = new System.Windows.Forms.Button();
			this.lblColor3 = new System.Windows.Forms.Label();
			this.btnColor2 = new System.Windows.Forms.Button();
			this.lblColor2 = new System.Windows.Forms.Label();
			this.btnColor1 = new System.Windows.Forms.Button();
			this.lblColor1 = new System.Windows.Forms.Label();
			this.tabMeasure = new System.Windows.Forms.TabPage();
			this.comboMeasurementUnits = new System.Windows.Forms.ComboBox();
			this.lblMeasurementUnits = new System.Windows.Forms.Label();
			this.numMeasure2 = new System.Windows.Forms.NumericUpDown();
			this.lblMeasure2 = new System.Windows.Forms.Label();
			this.numMeasure1 = new System.Windows.Forms.NumericUpDown();
			this.lblMeasure1 = new System.Windows.Forms.Label();
			this.numPrecision = new System.Windows.Forms.NumericUpDown();
			this.lblPrecision = new System.Windows.Forms.Label();
			this.tabPassword = new System.Windows.Forms.TabPage();
			this.lblPassword = new System.Windows.Forms.Label();
			this.txtPassword = new System.Windows.Forms.TextBox();
			this.tabFile = new System.Windows.Forms.TabPage();
			this.btnFileAction = new System.Windows.Forms.Button();
			this.btnFileName = new System.Windows.Forms.Button();
			this.lblFileName = new System.Windows.Forms.Label();
			this.txtFileName = new System.Windows.Forms.TextBox();
			this.tabStat = new System.Windows.Forms.TabPage();
			this.label3 = new System.Windows.Forms.Label();
			this.comboStatMeasurementUnit = new System.Windows.Forms.ComboBox();
			this.txtLength = new System.Windows.Forms.TextBox();
			this.txtPerimeter = new System.Windows.Forms.TextBox();
			this.txtBoundsArea = new System.Windows.Forms.TextBox();
			this.txtBoundsPerimeter = new System.Windows.Forms.TextBox();
			this.txtArea = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.labelLength = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.labelPerimeter = new System.Windows.Forms.Label();
			this.labelArea = new System.Windows.Forms.Label();
			this.dlgColor = new System.Windows.Forms.ColorDialog();
			this.btnClose = new System.Windows.Forms.Button();
			this.dlgOpenFile = new System.Windows.Forms.OpenFileDialog();
			this.dlgFont = new System.Windows.Forms.FontDialog();
			this.checkBoxHighlight = new System.Windows.Forms.CheckBox();
			this.tabAttrs.SuspendLayout();
			this.tabFont.SuspendLayout();
			this.tabImage.SuspendLayout();
			this.tabPin.SuspendLayout();
			this.tabCallout.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numCalloutWidth)).BeginInit();
			this.tabShape.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numEndAng)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numStartAng)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numEndLen)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numStartLen)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numWidth)).BeginInit();
			this.tabText.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownPadding)).BeginInit();
			this.tabColor.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.trackOpacity)).BeginInit();
			this.tabMeasure.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numMeasure2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numMeasure1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numPrecision)).BeginInit();
			this.tabPassword.SuspendLayout();
			this.tabFile.SuspendLayout();
			this.tabStat.SuspendLayout();
			this.SuspendLayout();
			// 
			// tabAttrs
			// 
			this.tabAttrs.Controls.Add(this.tabFont);
			this.tabAttrs.Controls.Add(this.tabImage);
			this.tabAttrs.Controls.Add(this.tabPin);
			this.tabAttrs.Controls.Add(this.tabCallout);
			this.tabAttrs.Controls.Add(this.tabShape);
			this.tabAttrs.Controls.Add(this.tabText);
			this.tabAttrs.Controls.Add(this.tabColor);
			this.tabAttrs.Controls.Add(this.tabMeasure);
			this.tabAttrs.Controls.Add(this.tabPassword);
			this.tabAttrs.Controls.Add(this.tabFile);
			this.tabAttrs.Controls.Add(this.tabStat);
			this.tabAttrs.Location = new System.Drawing.Point(8, 8);
			this.tabAttrs.Name = "tabAttrs";
			this.tabAttrs.SelectedIndex = 0;
			this.tabAttrs.Size = new System.Drawing.Size(344, 243);
			this.tabAttrs.TabIndex = 0;
			// 
			// tabFont
			// 
			this.tabFont.Controls.Add(this.lblFont);
			this.tabFont.Controls.Add(this.btnFont);
			this.tabFont.Location = new System.Drawing.Point(4, 22);
			this.tabFont.Name = "tabFont";
			this.tabFont.Size = new System.Drawing.Size(336, 217);
			this.tabFont.TabIndex = 4;
			this.tabFont.Text = "Font";
			// 
			// lblFont
			// 
			this.lblFont.Location = new System.Drawing.Point(16, 24);
			this.lblFont.Name = "lblFont";
			this.lblFont.Size = new System.Drawing.Size(96, 16);
			this.lblFont.TabIndex = 1;
			this.lblFont.Text = "Change Attributes";
			// 
			// btnFont
			// 
			this.btnFont.ForeColor = System.Drawing.SystemColors.ControlText;
			this.btnFont.Location = new System.Drawing.Point(112, 16);
			this.btnFont.Name = "btnFont";
			this.btnFont.Size = new System.Drawing.Size(32, 24);
			this.btnFont.TabIndex = 0;
			this.btnFont.Text = "...";
			this.btnFont.Click += new System.EventHandler(this.btnFont_Click);
			// 
			// tabImage
			// 
			this.tabImage.Controls.Add(this.comboImageAlign2);
			this.tabImage.Controls.Add(this.txtImageAspect);
			this.tabImage.Controls.Add(this.lblImageAspect);
			this.tabImage.Controls.Add(this.comboImageFitMode);
			this.tabImage.Controls.Add(this.lblImageFitMode);
			this.tabImage.Controls.Add(this.comboImageOrientation);
			this.tabImage.Controls.Add(this.lblImageOrientation);
			this.tabImage.Controls.Add(this.lblImageAlign);
			this.tabImage.Controls.Add(this.comboImageAlign);
			this.tabImage.Location = new System.Drawing.Point(4, 22);
			this.tabImage.Name = "tabImage";
			this.tabImage.Size = new System.Drawing.Size(336, 217);
			this.tabImage.TabIndex = 6;
			this.tabImage.Text = "Image";
			// 
			// comboImageAlign2
			// 
			this.comboImageAlign2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboImageAlign2.Location = new System.Drawing.Point(208, 16);
			this.comboImageAlign2.Name = "comboImageAlign2";
			this.comboImageAlign2.Size = new System.Drawing.Size(72, 21);
			this.comboImageAlign2.TabIndex = 10;
			this.comboImageAlign2.SelectedIndexChanged += new System.EventHandler(this.comboImageAlign2_SelectedIndexChanged);
			// 
			// txtImageAspect
			// 
			this.txtImageAspect.Location = new System.Drawing.Point(112, 112);
			this.txtImageAspect.Name = "txtImageAspect";
			this.txtImageAspect.Size = new System.Drawing.Size(80, 20);
			this.txtImageAspect.TabIndex = 9;
			this.txtImageAspect.TextChanged += new System.EventHandler(this.txtImageAspect_TextChanged);
			// 
			// lblImageAspect
			// 
			this.lblImageAspect.Location = new System.Drawing.Point(16, 120);
			this.lblImageAspect.Name = "lblImageAspect";
			this.lblImageAspect.Size = new System.Drawing.Size(96, 16);
			this.lblImageAspect.TabIndex = 8;
			this.lblImageAspect.Text = "Aspect Ratio";
			// 
			// comboImageFitMode
			// 
			this.comboImageFitMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboImageFitMode.Location = new System.Drawing.Point(112, 80);
			this.comboImageFitMode.Name = "comboImageFitMode";
			this.comboImageFitMode.Size = new System.Drawing.Size(168, 21);
			this.comboImageFitMode.TabIndex = 7;
			this.comboImageFitMode.SelectedIndexChanged += new System.EventHandler(this.comboImageFitMode_SelectedIndexChanged);
			// 
			// lblImageFitMode
			// 
			this.lblImageFitMode.Location = new System.Drawing.Point(16, 88);
			this.lblImageFitMode.Name = "lblImageFitMode";
			this.lblImageFitMode.Size = new System.Drawing.Size(96, 16);
			this.lblImageFitMode.TabIndex = 6;
			this.lblImageFitMode.Text = "Fit Mode";
			// 
			// comboImageOrientation
			// 
			this.comboImageOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboImageOrientation.Location = new System.Drawing.Point(112, 48);
			this.comboImageOrientation.Name = "comboImageOrientation";
			this.comboImageOrientation.Size = new System.Drawing.Size(168, 21);
			this.comboImageOrientation.TabIndex = 5;
			this.comboImageOrientation.SelectedIndexChanged += new System.EventHandler(this.comboImageOrientation_SelectedIndexChanged);
			// 
			// lblImageOrientation
			// 
			this.lblImageOrientation.Location = new System.Drawing.Point(16, 56);
			this.lblImageOrientation.Name = "lblImageOrientation";
			this.lblImageOrientation.Size = new System.Drawing.Size(96, 16);
			this.lblImageOrientation.TabIndex = 3;
			this.lblImageOrientation.Text = "Orientation";
			// 
			// lblImageAlign
			// 
			this.lblImageAlign.Location = new System.Drawing.Point(16, 24);
			this.lblImageAlign.Name = "lblImageAlign";
			this.lblImageAlign.Size = new System.Drawing.Size(96, 16);
			this.lblImageAlign.TabIndex = 2;
			this.lblImageAlign.Text = "Alignment";
			// 
			// comboImageAlign
			// 
			this.comboImageAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboImageAlign.Location = new System.Drawing.Point(112, 16);
			this.comboImageAlign.Name = "comboImageAlign";
			this.comboImageAlign.Size = new System.Drawing.Size(88, 21);
			this.comboImageAlign.TabIndex = 1;
			this.comboImageAlign.SelectedIndexChanged += new System.EventHandler(this.comboImageAlign_SelectedIndexChanged);
			// 
			// tabPin
			// 
			this.tabPin.Controls.Add(this.lblPinAlign);
			this.tabPin.Controls.Add(this.comboPinAlign);
			this.tabPin.Controls.Add(this.chkNoPin);
			this.tabPin.Location = new System.Drawing.Point(4, 22);
			this.tabPin.Name = "tabPin";
			this.tabPin.Size = new System.Drawing.Size(336, 217);
			this.tabPin.TabIndex = 9;
			this.tabPin.Text = "Pin";
			// 
			// lblPinAlign
			// 
			this.lblPinAlign.Location = new System.Drawing.Point(23, 47);
			this.lblPinAlign.Name = "lblPinAlign";
			this.lblPinAlign.Size = new System.Drawing.Size(96, 15);
			this.lblPinAlign.TabIndex = 4;
			this.lblPinAlign.Text = "Alignment";
			// 
			// comboPinAlign
			// 
			this.comboPinAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboPinAlign.Location = new System.Drawing.Point(119, 40);
			this.comboPinAlign.Name = "comboPinAlign";
			this.comboPinAlign.Size = new System.Drawing.Size(144, 21);
			this.comboPinAlign.TabIndex = 3;
			this.comboPinAlign.SelectedIndexChanged += new System.EventHandler(this.comboPinAlign_SelectedIndexChanged);
			// 
			// chkNoPin
			// 
			this.chkNoPin.Location = new System.Drawing.Point(26, 18);
			this.chkNoPin.Name = "chkNoPin";
			this.chkNoPin.Size = new System.Drawing.Size(64, 17);
			this.chkNoPin.TabIndex = 1;
			this.chkNoPin.Text = "No Pin";
			this.chkNoPin.Visible = false;
			this.chkNoPin.CheckedChanged += new System.EventHandler(this.chkNoPin_CheckedChanged);
			// 
			// tabCallout
			// 
			this.tabCallout.Controls.Add(this.chkNoCalloutColor);
			this.tabCallout.Controls.Add(this.btnCalloutColor);
			this.tabCallout.Controls.Add(this.lblCalloutColor);
			this.tabCallout.Controls.Add(this.comboCalloutType);
			this.tabCallout.Controls.Add(this.lblCalloutType);
			this.tabCallout.Controls.Add(this.chkNoCalloutAttrs);
			this.tabCallout.Controls.Add(this.chkNoCallout);
			this.tabCallout.Controls.Add(this.numCalloutWidth);
			this.tabCallout.Controls.Add(this.lblCalloutWidth);
			this.tabCallout.Controls.Add(this.comboCalloutStyle);
			this.tabCallout.Controls.Add(this.lblCalloutStyle);
			this.tabCallout.Location = new System.Drawing.Point(4, 22);
			this.tabCallout.Name = "tabCallout";
			this.tabCallout.Size = new System.Drawing.Size(336, 217);
			this.tabCallout.TabIndex = 8;
			this.tabCallout.Text = "Callout";
			// 
			// chkNoCalloutColor
			// 
			this.chkNoCalloutColor.Location = new System.Drawing.Point(152, 144);
			this.chkNoCalloutColor.Name = "chkNoCalloutColor";
			this.chkNoCalloutColor.Size = new System.Drawing.Size(96, 24);
			this.chkNoCalloutColor.TabIndex = 34;
			this.chkNoCalloutColor.Text = "No Color";
			this.chkNoCalloutColor.CheckedChanged += new System.EventHandler(this.chkNoCalloutColor_CheckedChanged);
			// 
			// btnCalloutColor
			// 
			this.btnCalloutColor.Location = new System.Drawing.Point(112, 144);
			this.btnCalloutColor.Name = "btnCalloutColor";
			this.btnCalloutColor.Size = new System.Drawing.Size(24, 24);
			this.btnCalloutColor.TabIndex = 33;
			this.btnCalloutColor.Click += new System.EventHandler(this.btnCalloutColor_Click);
			// 
			// lblCalloutColor
			// 
			this.lblCalloutColor.Location = new System.Drawing.Point(16, 152);
			this.lblCalloutColor.Name = "lblCalloutColor";
			this.lblCalloutColor.Size = new System.Drawing.Size(96, 16);
			this.lblCalloutColor.TabIndex = 32;
			this.lblCalloutColor.Text = "Color";
			// 
			// comboCalloutType
			// 
			this.comboCalloutType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboCalloutType.Location = new System.Drawing.Point(112, 40);
			this.comboCalloutType.Name = "comboCalloutType";
			this.comboCalloutType.Size = new System.Drawing.Size(160, 21);
			this.comboCalloutType.TabIndex = 31;
			this.comboCalloutType.SelectedIndexChanged += new System.EventHandler(this.comboCalloutType_SelectedIndexChanged);
			// 
			// lblCalloutType
			// 
			this.lblCalloutType.Location = new System.Drawing.Point(16, 48);
			this.lblCalloutType.Name = "lblCalloutType";
			this.lblCalloutType.Size = new System.Drawing.Size(96, 16);
			this.lblCalloutType.TabIndex = 30;
			this.lblCalloutType.Text = "Type";
			// 
			// chkNoCalloutAttrs
			// 
			this.chkNoCalloutAttrs.Location = new System.Drawing.Point(168, 80);
			this.chkNoCalloutAttrs.Name = "chkNoCalloutAttrs";
			this.chkNoCalloutAttrs.Size = new System.Drawing.Size(72, 16);
			this.chkNoCalloutAttrs.TabIndex = 29;
			this.chkNoCalloutAttrs.Text = "No Attrs";
			this.chkNoCalloutAttrs.CheckedChanged += new System.EventHandler(this.chkNoCalloutAttrs_CheckedChanged);
			// 
			// chkNoCallout
			// 
			this.chkNoCallout.Location = new System.Drawing.Point(168, 16);
			this.chkNoCallout.Name = "chkNoCallout";
			this.chkNoCallout.Size = new System.Drawing.Size(80, 16);
			this.chkNoCallout.TabIndex = 28;
			this.chkNoCallout.Text = "No Callout";
			this.chkNoCallout.CheckedChanged += new System.EventHandler(this.chkNoCallout_CheckedChanged);
			// 
			// numCalloutWidth
			// 
			this.numCalloutWidth.Location = new System.Drawing.Point(112, 80);
			this.numCalloutWidth.Name = "numCalloutWidth";
			this.numCalloutWidth.Size = new System.Drawing.Size(39, 20);
			this.numCalloutWidth.TabIndex = 27;
			this.numCalloutWidth.Value = new decimal(new int[] {
																												 1,
																												 0,
																												 0,
																												 0});
			this.numCalloutWidth.ValueChanged += new System.EventHandler(this.numCalloutWidth_ValueChanged);
			// 
			// lblCalloutWidth
			// 
			this.lblCalloutWidth.Location = new System.Drawing.Point(16, 88);
			this.lblCalloutWidth.Name = "lblCalloutWidth";
			this.lblCalloutWidth.Size = new System.Drawing.Size(96, 16);
			this.lblCalloutWidth.TabIndex = 26;
			this.lblCalloutWidth.Text = "Width";
			// 
			// comboCalloutStyle
			// 
			this.comboCalloutStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboCalloutStyle.Location = new System.Drawing.Point(112, 112);
			this.comboCalloutStyle.Name = "comboCalloutStyle";
			this.comboCalloutStyle.Size = new System.Drawing.Size(160, 21);
			this.comboCalloutStyle.TabIndex = 25;
			this.comboCalloutStyle.SelectedIndexChanged += new System.EventHandler(this.comboCalloutStyle_SelectedIndexChanged);
			// 
			// lblCalloutStyle
			// 
			this.lblCalloutStyle.Location = new System.Drawing.Point(16, 120);
			this.lblCalloutStyle.Name = "lblCalloutStyle";
			this.lblCalloutStyle.Size = new System.Drawing.Size(96, 16);
			this.lblCalloutStyle.TabIndex = 24;
			this.lblCalloutStyle.Text = "Style";
			// 
			// tabShape
			// 
			this.tabShape.Controls.Add(this.labelJoin);
			this.tabShape.Controls.Add(this.labelCap);
			this.tabShape.Controls.Add(this.comboJoin);
			this.tabShape.Controls.Add(this.comboCap);
			this.tabShape.Controls.Add(this.checkBoxLabelVisible);
			this.tabShape.Controls.Add(this.chkAutoSize);
			this.tabShape.Controls.Add(this.chkVisible);
			this.tabShape.Controls.Add(this.chkShading);
			this.tabShape.Controls.Add(this.chkNoBorder);
			this.tabShape.Controls.Add(this.chkClosed);
			this.tabShape.Controls.Add(this.numEndAng);
			this.tabShape.Controls.Add(this.lblEndAng);
			this.tabShape.Controls.Add(this.lblEndLen);
			this.tabShape.Controls.Add(this.lblStartAngle);
			this.tabShape.Controls.Add(this.lblStartLen);
			this.tabShape.Controls.Add(this.numStartAng);
			this.tabShape.Controls.Add(this.numEndLen);
			this.tabShape.Controls.Add(this.numStartLen);
			this.tabShape.Controls.Add(this.comboEnd);
			this.tabShape.Controls.Add(this.comboStart);
			this.tabShape.Controls.Add(this.lblEnd);
			this.tabShape.Controls.Add(this.lblStart);
			this.tabShape.Controls.Add(this.numWidth);
			this.tabShape.Controls.Add(this.lblWidth);
			this.tabShape.Controls.Add(this.comboStyle);
			this.tabShape.Controls.Add(this.lblStyle);
			this.tabShape.Location = new System.Drawing.Point(4, 22);
			this.tabShape.Name = "tabShape";
			this.tabShape.Size = new System.Drawing.Size(336, 217);
			this.tabShape.TabIndex = 0;
			this.tabShape.Text = "Shape";
			// 
			// labelJoin
			// 
			this.labelJoin.AutoSize = true;
			this.labelJoin.Location = new System.Drawing.Point(209, 78);
			this.labelJoin.Name = "labelJoin";
			this.labelJoin.Size = new System.Drawing.Size(26, 13);
			this.labelJoin.TabIndex = 29;
			this.labelJoin.Text = "Join";
			this.labelJoin.Visible = false;
			// 
			// labelCap
			// 
			this.labelCap.AutoSize = true;
			this.labelCap.Location = new System.Drawing.Point(100, 78);
			this.labelCap.Name = "labelCap";
			this.labelCap.Size = new System.Drawing.Size(26, 13);
			this.labelCap.TabIndex = 28;
			this.labelCap.Text = "Cap";
			this.labelCap.Visible = false;
			// 
			// comboJoin
			// 
			this.comboJoin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboJoin.FormattingEnabled = true;
			this.comboJoin.Location = new System.Drawing.Point(237, 75);
			this.comboJoin.Name = "comboJoin";
			this.comboJoin.Size = new System.Drawing.Size(69, 21);
			this.comboJoin.TabIndex = 27;
			this.comboJoin.Visible = false;
			this.comboJoin.SelectedIndexChanged += new System.EventHandler(this.comboJoin_SelectedIndexChanged);
			// 
			// comboCap
			// 
			this.comboCap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboCap.FormattingEnabled = true;
			this.comboCap.Location = new System.Drawing.Point(127, 75);
			this.comboCap.Name = "comboCap";
			this.comboCap.Size = new System.Drawing.Size(73, 21);
			this.comboCap.TabIndex = 26;
			this.comboCap.Visible = false;
			this.comboCap.SelectedIndexChanged += new System.EventHandler(this.comboCap_SelectedIndexChanged);
			// 
			// checkBoxLabelVisible
			// 
			this.checkBoxLabelVisible.Location = new System.Drawing.Point(103, 108);
			this.checkBoxLabelVisible.Name = "checkBoxLabelVisible";
			this.checkBoxLabelVisible.Size = new System.Drawing.Size(96, 16);
			this.checkBoxLabelVisible.TabIndex = 25;
			this.checkBoxLabelVisible.Text = "Label Visibility";
			this.checkBoxLabelVisible.Visible = false;
			this.checkBoxLabelVisible.CheckedChanged += new System.EventHandler(this.checkBoxLabelVisible_CheckedChanged);
			// 
			// chkAutoSize
			// 
			this.chkAutoSize.AutoSize = true;
			this.chkAutoSize.Location = new System.Drawing.Point(103, 133);
			this.chkAutoSize.Name = "chkAutoSize";
			this.chkAutoSize.Size = new System.Drawing.Size(68, 17);
			this.chkAutoSize.TabIndex = 24;
			this.chkAutoSize.Text = "AutoSize";
			this.chkAutoSize.UseVisualStyleBackColor = true;
			this.chkAutoSize.Visible = false;
			this.chkAutoSize.CheckedChanged += new System.EventHandler(this.chkAutoSize_CheckedChanged);
			// 
			// chkVisible
			// 
			this.chkVisible.Location = new System.Drawing.Point(223, 16);
			this.chkVisible.Name = "chkVisible";
			this.chkVisible.Size = new System.Drawing.Size(59, 16);
			this.chkVisible.TabIndex = 23;
			this.chkVisible.Text = "Visible";
			this.chkVisible.CheckedChanged += new System.EventHandler(this.chkVisible_CheckedChanged);
			// 
			// chkShading
			// 
			this.chkShading.Location = new System.Drawing.Point(103, 108);
			this.chkShading.Name = "chkShading";
			this.chkShading.Size = new System.Drawing.Size(96, 16);
			this.chkShading.TabIndex = 22;
			this.chkShading.Text = "Shading";
			this.chkShading.Visible = false;
			this.chkShading.CheckedChanged += new System.EventHandler(this.chkShading_CheckedChanged);
			// 
			// chkNoBorder
			// 
			this.chkNoBorder.Location = new System.Drawing.Point(149, 16);
			this.chkNoBorder.Name = "chkNoBorder";
			this.chkNoBorder.Size = new System.Drawing.Size(80, 16);
			this.chkNoBorder.TabIndex = 21;
			this.chkNoBorder.Text = "No Border";
			this.chkNoBorder.Visible = false;
			this.chkNoBorder.CheckedChanged += new System.EventHandler(this.chkNoBorder_CheckedChanged);
			// 
			// chkClosed
			// 
			this.chkClosed.Location = new System.Drawing.Point(153, 16);
			this.chkClosed.Name = "chkClosed";
			this.chkClosed.Size = new System.Drawing.Size(64, 16);
			this.chkClosed.TabIndex = 20;
			this.chkClosed.Text = "Closed";
			this.chkClosed.Visible = false;
			this.chkClosed.CheckedChanged += new System.EventHandler(this.chkClosed_CheckedChanged);
			// 
			// numEndAng
			// 
			this.numEndAng.Location = new System.Drawing.Point(223, 188);
			this.numEndAng.Maximum = new decimal(new int[] {
																												 180,
																												 0,
																												 0,
																												 0});
			this.numEndAng.Name = "numEndAng";
			this.numEndAng.Size = new System.Drawing.Size(40, 20);
			this.numEndAng.TabIndex = 19;
			this.numEndAng.Visible = false;
			this.numEndAng.ValueChanged += new System.EventHandler(this.numEndAng_ValueChanged);
			// 
			// lblEndAng
			// 
			this.lblEndAng.Location = new System.Drawing.Point(183, 188);
			this.lblEndAng.Name = "lblEndAng";
			this.lblEndAng.Size = new System.Drawing.Size(40, 16);
			this.lblEndAng.TabIndex = 18;
			this.lblEndAng.Text = "Angle";
			this.lblEndAng.Visible = false;
			// 
			// lblEndLen
			// 
			this.lblEndLen.Location = new System.Drawing.Point(103, 188);
			this.lblEndLen.Name = "lblEndLen";
			this.lblEndLen.Size = new System.Drawing.Size(32, 16);
			this.lblEndLen.TabIndex = 17;
			this.lblEndLen.Text = "Len";
			this.lblEndLen.Visible = false;
			// 
			// lblStartAngle
			// 
			this.lblStartAngle.Location = new System.Drawing.Point(183, 132);
			this.lblStartAngle.Name = "lblStartAngle";
			this.lblStartAngle.Size = new System.Drawing.Size(40, 16);
			this.lblStartAngle.TabIndex = 16;
			this.lblStartAngle.Text = "Angle";
			this.lblStartAngle.Visible = false;
			// 
			// lblStartLen
			// 
			this.lblStartLen.Location = new System.Drawing.Point(103, 132);
			this.lblStartLen.Name = "lblStartLen";
			this.lblStartLen.Size = new System.Drawing.Size(32, 16);
			this.lblStartLen.TabIndex = 15;
			this.lblStartLen.Text = "Len";
			this.lblStartLen.Visible = false;
			// 
			// numStartAng
			// 
			this.numStartAng.Location = new System.Drawing.Point(223, 132);
			this.numStartAng.Maximum = new decimal(new int[] {
																													 180,
																													 0,
																													 0,
																													 0});
			this.numStartAng.Name = "numStartAng";
			this.numStartAng.Size = new System.Drawing.Size(40, 20);
			this.numStartAng.TabIndex = 14;
			this.numStartAng.Visible = false;
			this.numStartAng.ValueChanged += new System.EventHandler(this.numStartAng_ValueChanged);
			// 
			// numEndLen
			// 
			this.numEndLen.Location = new System.Drawing.Point(135, 188);
			this.numEndLen.Maximum = new decimal(new int[] {
																												 10000,
																												 0,
																												 0,
																												 0});
			this.numEndLen.Name = "numEndLen";
			this.numEndLen.Size = new System.Drawing.Size(40, 20);
			this.numEndLen.TabIndex = 13;
			this.numEndLen.Visible = false;
			this.numEndLen.ValueChanged += new System.EventHandler(this.numEndLen_ValueChanged);
			// 
			// numStartLen
			// 
			this.numStartLen.Location = new System.Drawing.Point(135, 132);
			this.numStartLen.Maximum = new decimal(new int[] {
																													 10000,
																													 0,
																													 0,
																													 0});
			this.numStartLen.Name = "numStartLen";
			this.numStartLen.Size = new System.Drawing.Size(40, 20);
			this.numStartLen.TabIndex = 12;
			this.numStartLen.Visible = false;
			this.numStartLen.ValueChanged += new System.EventHandler(this.numStartLen_ValueChanged);
			// 
			// comboEnd
			// 
			this.comboEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboEnd.Location = new System.Drawing.Point(103, 164);
			this.comboEnd.Name = "comboEnd";
			this.comboEnd.Size = new System.Drawing.Size(160, 21);
			this.comboEnd.TabIndex = 9;
			this.comboEnd.Visible = false;
			this.comboEnd.SelectedIndexChanged += new System.EventHandler(this.comboEnd_SelectedIndexChanged);
			// 
			// comboStart
			// 
			this.comboStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboStart.Location = new System.Drawing.Point(103, 108);
			this.comboStart.Name = "comboStart";
			this.comboStart.Size = new System.Drawing.Size(160, 21);
			this.comboStart.TabIndex = 8;
			this.comboStart.Visible = false;
			this.comboStart.SelectedIndexChanged += new System.EventHandler(this.comboStart_SelectedIndexChanged);
			// 
			// lblEnd
			// 
			this.lblEnd.Location = new System.Drawing.Point(16, 164);
			this.lblEnd.Name = "lblEnd";
			this.lblEnd.Size = new System.Drawing.Size(88, 16);
			this.lblEnd.TabIndex = 7;
			this.lblEnd.Text = "End";
			this.lblEnd.Visible = false;
			// 
			// lblStart
			// 
			this.lblStart.Location = new System.Drawing.Point(16, 116);
			this.lblStart.Name = "lblStart";
			this.lblStart.Size = new System.Drawing.Size(88, 16);
			this.lblStart.TabIndex = 6;
			this.lblStart.Text = "Start";
			this.lblStart.Visible = false;
			// 
			// numWidth
			// 
			this.numWidth.Location = new System.Drawing.Point(103, 16);
			this.numWidth.Name = "numWidth";
			this.numWidth.Size = new System.Drawing.Size(40, 20);
			this.numWidth.TabIndex = 5;
			this.numWidth.Value = new decimal(new int[] {
																									 1,
																									 0,
																									 0,
																									 0});
			this.numWidth.ValueChanged += new System.EventHandler(this.numWidth_ValueChanged);
			// 
			// lblWidth
			// 
			this.lblWidth.Location = new System.Drawing.Point(16, 24);
			this.lblWidth.Name = "lblWidth";
			this.lblWidth.Size = new System.Drawing.Size(96, 16);
			this.lblWidth.TabIndex = 0;
			this.lblWidth.Text = "Width";
			// 
			// comboStyle
			// 
			this.comboStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboStyle.Location = new System.Drawing.Point(103, 48);
			this.comboStyle.Name = "comboStyle";
			this.comboStyle.Size = new System.Drawing.Size(160, 21);
			this.comboStyle.TabIndex = 1;
			this.comboStyle.SelectedIndexChanged += new System.EventHandler(this.comboStyle_SelectedIndexChanged);
			// 
			// lblStyle
			// 
			this.lblStyle.Location = new System.Drawing.Point(16, 56);
			this.lblStyle.Name = "lblStyle";
			this.lblStyle.Size = new System.Drawing.Size(96, 16);
			this.lblStyle.TabIndex = 0;
			this.lblStyle.Text = "Style";
			// 
			// tabText
			// 
			this.tabText.Controls.Add(this.labelPadding);
			this.tabText.Controls.Add(this.numericUpDownPadding);
			this.tabText.Controls.Add(this.comboTextType);
			this.tabText.Controls.Add(this.chkWrap);
			this.tabText.Controls.Add(this.txtText);
			this.tabText.Location = new System.Drawing.Point(4, 22);
			this.tabText.Name = "tabText";
			this.tabText.Size = new System.Drawing.Size(336, 217);
			this.tabText.TabIndex = 2;
			this.tabText.Text = "Text";
			// 
			// labelPadding
			// 
			this.labelPadding.AutoSize = true;
			this.labelPadding.Location = new System.Drawing.Point(67, 163);
			this.labelPadding.Name = "labelPadding";
			this.labelPadding.Size = new System.Drawing.Size(46, 13);
			this.labelPadding.TabIndex = 3;
			this.labelPadding.Text = "Padding";
			this.labelPadding.Visible = false;
			// 
			// numericUpDownPadding
			// 
			this.numericUpDownPadding.Location = new System.Drawing.Point(114, 161);
			this.numericUpDownPadding.Name = "numericUpDownPadding";
			this.numericUpDownPadding.Size = new System.Drawing.Size(51, 20);
			this.numericUpDownPadding.TabIndex = 2;
			this.numericUpDownPadding.Visible = false;
			this.numericUpDownPadding.ValueChanged += new System.EventHandler(this.numericUpDownPadding_ValueChanged);
			// 
			// comboTextType
			// 
			this.comboTextType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboTextType.Location = new System.Drawing.Point(184, 160);
			this.comboTextType.Name = "comboTextType";
			this.comboTextType.Size = new System.Drawing.Size(144, 21);
			this.comboTextType.TabIndex = 2;
			this.comboTextType.Visible = false;
			this.comboTextType.SelectedIndexChanged += new System.EventHandler(this.comboTextType_SelectedIndexChanged);
			// 
			// chkWrap
			// 
			this.chkWrap.Checked = true;
			this.chkWrap.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkWrap.Location = new System.Drawing.Point(8, 162);
			this.chkWrap.Name = "chkWrap";
			this.chkWrap.Size = new System.Drawing.Size(56, 16);
			this.chkWrap.TabIndex = 1;
			this.chkWrap.Text = "Wrap";
			this.chkWrap.CheckedChanged += new System.EventHandler(this.chkWrap_CheckedChanged);
			// 
			// txtText
			// 
			this.txtText.Location = new System.Drawing.Point(8, 10);
			this.txtText.Multiline = true;
			this.txtText.Name = "txtText";
			this.txtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtText.Size = new System.Drawing.Size(320, 144);
			this.txtText.TabIndex = 0;
			this.txtText.TextChanged += new System.EventHandler(this.txtText_TextChanged);
			// 
			// tabColor
			// 
			this.tabColor.Controls.Add(this.checkBoxHighlight);
			this.tabColor.Controls.Add(this.chkNoColor4);
			this.tabColor.Controls.Add(this.btnColor4);
			this.tabColor.Controls.Add(this.lblColor4);
			this.tabColor.Controls.Add(this.chkNoColor3);
			this.tabColor.Controls.Add(this.chkNoColor2);
			this.tabColor.Controls.Add(this.chkNoColor1);
			this.tabColor.Controls.Add(this.lblOpacity);
			this.tabColor.Controls.Add(this.trackOpacity);
			this.tabColor.Controls.Add(this.btnColor3);
			this.tabColor.Controls.Add(this.lblColor3);
			this.tabColor.Controls.Add(this.btnColor2);
			this.tabColor.Controls.Add(this.lblColor2);
			this.tabColor.Controls.Add(this.btnColor1);
			this.tabColor.Controls.Add(this.lblColor1);
			this.tabColor.Location = new System.Drawing.Point(4, 22);
			this.tabColor.Name = "tabColor";
			this.tabColor.Size = new System.Drawing.Size(336, 217);
			this.tabColor.TabIndex = 1;
			this.tabColor.Text = "Color";
			// 
			// chkNoColor4
			// 
			this.chkNoColor4.Location = new System.Drawing.Point(176, 120);
			this.chkNoColor4.Name = "chkNoColor4";
			this.chkNoColor4.Size = new System.Drawing.Size(80, 16);
			this.chkNoColor4.TabIndex = 17;
			this.chkNoColor4.Text = "No Color";
			this.chkNoColor4.Visible = false;
			this.chkNoColor4.CheckedChanged += new System.EventHandler(this.chkNoColor4_CheckedChanged);
			// 
			// btnColor4
			// 
			this.btnColor4.Location = new System.Drawing.Point(112, 112);
			this.btnColor4.Name = "btnColor4";
			this.btnColor4.Size = new System.Drawing.Size(24, 24);
			this.btnColor4.TabIndex = 16;
			this.btnColor4.Visible = false;
			this.btnColor4.Click += new System.EventHandler(this.btnColor4_Click);
			// 
			// lblColor4
			// 
			this.lblColor4.Location = new System.Drawing.Point(16, 120);
			this.lblColor4.Name = "lblColor4";
			this.lblColor4.Size = new System.Drawing.Size(96, 16);
			this.lblColor4.TabIndex = 15;
			this.lblColor4.Text = "Color4";
			this.lblColor4.Visible = false;
			// 
			// chkNoColor3
			// 
			this.chkNoColor3.Location = new System.Drawing.Point(176, 88);
			this.chkNoColor3.Name = "chkNoColor3";
			this.chkNoColor3.Size = new System.Drawing.Size(80, 16);
			this.chkNoColor3.TabIndex = 14;
			this.chkNoColor3.Text = "No Color";
			this.chkNoColor3.Visible = false;
			this.chkNoColor3.CheckedChanged += new System.EventHandler(this.chkNoColor3_CheckedChanged);
			// 
			// chkNoColor2
			// 
			this.chkNoColor2.Location = new System.Drawing.Point(176, 56);
			this.chkNoColor2.Name = "chkNoColor2";
			this.chkNoColor2.Size = new System.Drawing.Size(88, 16);
			this.chkNoColor2.TabIndex = 13;
			this.chkNoColor2.Text = "No Color";
			this.chkNoColor2.Visible = false;
			this.chkNoColor2.CheckedChanged += new System.EventHandler(this.chkNoColor2_CheckedChanged);
			// 
			// chkNoColor1
			// 
			this.chkNoColor1.Location = new System.Drawing.Point(176, 24);
			this.chkNoColor1.Name = "chkNoColor1";
			this.chkNoColor1.Size = new System.Drawing.Size(80, 16);
			this.chkNoColor1.TabIndex = 12;
			this.chkNoColor1.Text = "No Color";
			this.chkNoColor1.Visible = false;
			this.chkNoColor1.CheckedChanged += new System.EventHandler(this.chkNoColor1_CheckedChanged);
			// 
			// lblOpacity
			// 
			this.lblOpacity.Location = new System.Drawing.Point(16, 152);
			this.lblOpacity.Name = "lblOpacity";
			this.lblOpacity.Size = new System.Drawing.Size(96, 32);
			this.lblOpacity.TabIndex = 11;
			this.lblOpacity.Text = "Opacity";
			// 
			// trackOpacity
			// 
			this.trackOpacity.Location = new System.Drawing.Point(112, 144);
			this.trackOpacity.Name = "trackOpacity";
			this.trackOpacity.Size = new System.Drawing.Size(216, 45);
			this.trackOpacity.TabIndex = 10;
			this.trackOpacity.TickStyle = System.Windows.Forms.TickStyle.None;
			this.trackOpacity.ValueChanged += new System.EventHandler(this.trackOpacity_ValueChanged);
			// 
			// btnColor3
			// 
			this.btnColor3.Location = new System.Drawing.Point(112, 80);
			this.btnColor3.Name = "btnColor3";
			this.btnColor3.Size = new System.Drawing.Size(24, 24);
			this.btnColor3.TabIndex = 9;
			this.btnColor3.Click += new System.EventHandler(this.btnColor3_Click);
			// 
			// lblColor3
			// 
			this.lblColor3.Location = new System.Drawing.Point(16, 88);
			this.lblColor3.Name = "lblColor3";
			this.lblColor3.Size = new System.Drawing.Size(96, 16);
			this.lblColor3.TabIndex = 8;
			this.lblColor3.Text = "Color3";
			// 
			// btnColor2
			// 
			this.btnColor2.Location = new System.Drawing.Point(112, 48);
			this.btnColor2.Name = "btnColor2";
			this.btnColor2.Size = new System.Drawing.Size(24, 24);
			this.btnColor2.TabIndex = 7;
			this.btnColor2.Click += new System.EventHandler(this.btnColor2_Click);
			// 
			// lblColor2
			// 
			this.lblColor2.Location = new System.Drawing.Point(16, 56);
			this.lblColor2.Name = "lblColor2";
			this.lblColor2.Size = new System.Drawing.Size(96, 16);
			this.lblColor2.TabIndex = 6;
			this.lblColor2.Text = "Color2";
			// 
			// btnColor1
			// 
			this.btnColor1.Location = new System.Drawing.Point(112, 16);
			this.btnColor1.Name = "btnColor1";
			this.btnColor1.Size = new System.Drawing.Size(24, 24);
			this.btnColor1.TabIndex = 5;
			this.btnColor1.Click += new System.EventHandler(this.btnColor1_Click);
			// 
			// lblColor1
			// 
			this.lblColor1.Location = new System.Drawing.Point(16, 24);
			this.lblColor1.Name = "lblColor1";
			this.lblColor1.Size = new System.Drawing.Size(96, 16);
			this.lblColor1.TabIndex = 4;
			this.lblColor1.Text = "Color1";
			// 
			// tabMeasure
			// 
			this.tabMeasure.Controls.Add(this.comboMeasurementUnits);
			this.tabMeasure.Controls.Add(this.lblMeasurementUnits);
			this.tabMeasure.Controls.Add(this.numMeasure2);
			this.tabMeasure.Controls.Add(this.lblMeasure2);
			this.tabMeasure.Controls.Add(this.numMeasure1);
			this.tabMeasure.Controls.Add(this.lblMeasure1);
			this.tabMeasure.Controls.Add(this.numPrecision);
			this.tabMeasure.Controls.Add(this.lblPrecision);
			this.tabMeasure.Location = new System.Drawing.Point(4, 22);
			this.tabMeasure.Name = "tabMeasure";
			this.tabMeasure.Size = new System.Drawing.Size(336, 217);
			this.tabMeasure.TabIndex = 7;
			this.tabMeasure.Text = "Measure";
			// 
			// comboMeasurementUnits
			// 
			this.comboMeasurementUnits.DropDownHeight = 150;
			this.comboMeasurementUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboMeasurementUnits.FormattingEnabled = true;
			this.comboMeasurementUnits.IntegralHeight = false;
			this.comboMeasurementUnits.Location = new System.Drawing.Point(121, 118);
			this.comboMeasurementUnits.Name = "comboMeasurementUnits";
			this.comboMeasurementUnits.Size = new System.Drawing.Size(211, 21);
			this.comboMeasurementUnits.TabIndex = 7;
			this.comboMeasurementUnits.SelectedIndexChanged += new System.EventHandler(this.comboMeasurementUnits_SelectedIndexChanged);
			// 
			// lblMeasurementUnits
			// 
			this.lblMeasurementUnits.AutoSize = true;
			this.lblMeasurementUnits.Location = new System.Drawing.Point(16, 123);
			this.lblMeasurementUnits.Name = "lblMeasurementUnits";
			this.lblMeasurementUnits.Size = new System.Drawing.Size(98, 13);
			this.lblMeasurementUnits.TabIndex = 6;
			this.lblMeasurementUnits.Text = "Measurement Units";
			// 
			// numMeasure2
			// 
			this.numMeasure2.Location = new System.Drawing.Point(112, 80);
			this.numMeasure2.Maximum = new decimal(new int[] {
																												   500,
																												   0,
																												   0,
																												   0});
			this.numMeasure2.Name = "numMeasure2";
			this.numMeasure2.Size = new System.Drawing.Size(80, 20);
			this.numMeasure2.TabIndex = 5;
			this.numMeasure2.ValueChanged += new System.EventHandler(this.numMeasure2_ValueChanged);
			// 
			// lblMeasure2
			// 
			this.lblMeasure2.Location = new System.Drawing.Point(16, 88);
			this.lblMeasure2.Name = "lblMeasure2";
			this.lblMeasure2.Size = new System.Drawing.Size(96, 16);
			this.lblMeasure2.TabIndex = 4;
			this.lblMeasure2.Text = "Measure2";
			// 
			// numMeasure1
			// 
			this.numMeasure1.Location = new System.Drawing.Point(112, 48);
			this.numMeasure1.Maximum = new decimal(new int[] {
																													 500,
																													 0,
																													 0,
																													 0});
			this.numMeasure1.Name = "numMeasure1";
			this.numMeasure1.Size = new System.Drawing.Size(80, 20);
			this.numMeasure1.TabIndex = 3;
			this.numMeasure1.ValueChanged += new System.EventHandler(this.numMeasure1_ValueChanged);
			// 
			// lblMeasure1
			// 
			this.lblMeasure1.Location = new System.Drawing.Point(16, 56);
			this.lblMeasure1.Name = "lblMeasure1";
			this.lblMeasure1.Size = new System.Drawing.Size(96, 16);
			this.lblMeasure1.TabIndex = 2;
			this.lblMeasure1.Text = "Measure1";
			// 
			// numPrecision
			// 
			this.numPrecision.Location = new System.Drawing.Point(112, 16);
			this.numPrecision.Name = "numPrecision";
			this.numPrecision.Size = new System.Drawing.Size(80, 20);
			this.numPrecision.TabIndex = 1;
			this.numPrecision.ValueChanged += new System.EventHandler(this.numPrecision_ValueChanged);
			// 
			// lblPrecision
			// 
			this.lblPrecision.Location = new System.Drawing.Point(16, 24);
			this.lblPrecision.Name = "lblPrecision";
			this.lblPrecision.Size = new System.Drawing.Size(96, 16);
			this.lblPrecision.TabIndex = 0;
			this.lblPrecision.Text = "Precision";
			// 
			// tabPassword
			// 
			this.tabPassword.Controls.Add(this.lblPassword);
			this.tabPassword.Controls.Add(this.txtPassword);
			this.tabPassword.Location = new System.Drawing.Point(4, 22);
			this.tabPassword.Name = "tabPassword";
			this.tabPassword.Size = new System.Drawing.Size(336, 217);
			this.tabPassword.TabIndex = 5;
			this.tabPassword.Text = "Password";
			// 
			// lblPassword
			// 
			this.lblPassword.Location = new System.Drawing.Point(16, 24);
			this.lblPassword.Name = "lblPassword";
			this.lblPassword.Size = new System.Drawing.Size(96, 16);
			this.lblPassword.TabIndex = 1;
			this.lblPassword.Text = "Password";
			// 
			// txtPassword
			// 
			this.txtPassword.Location = new System.Drawing.Point(112, 16);
			this.txtPassword.Name = "txtPassword";
			this.txtPassword.PasswordChar = '*';
			this.txtPassword.Size = new System.Drawing.Size(208, 20);
			this.txtPassword.TabIndex = 0;
			this.txtPassword.TextChanged += new System.EventHandler(this.txtPassword_TextChanged);
			// 
			// tabFile
			// 
			this.tabFile.Controls.Add(this.btnFileAction);
			this.tabFile.Controls.Add(this.btnFileName);
			this.tabFile.Controls.Add(this.lblFileName);
			this.tabFile.Controls.Add(this.txtFileName);
			this.tabFile.Location = new System.Drawing.Point(4, 22);
			this.tabFile.Name = "tabFile";
			this.tabFile.Size = new System.Drawing.Size(336, 217);
			this.tabFile.TabIndex = 3;
			this.tabFile.Text = "File";
			// 
			// btnFileAction
			// 
			this.btnFileAction.Location = new System.Drawing.Point(16, 80);
			this.btnFileAction.Name = "btnFileAction";
			this.btnFileAction.Size = new System.Drawing.Size(64, 24);
			this.btnFileAction.TabIndex = 3;
			this.btnFileAction.Text = "Action";
			this.btnFileAction.Visible = false;
			this.btnFileAction.Click += new System.EventHandler(this.btnFileAction_Click);
			// 
			// btnFileName
			// 
			this.btnFileName.Location = new System.Drawing.Point(296, 48);
			this.btnFileName.Name = "btnFileName";
			this.btnFileName.Size = new System.Drawing.Size(24, 24);
			this.btnFileName.TabIndex = 2;
			this.btnFileName.Text = "...";
			this.btnFileName.Click += new System.EventHandler(this.btnFileName_Click);
			// 
			// lblFileName
			// 
			this.lblFileName.Location = new System.Drawing.Point(16, 24);
			this.lblFileName.Name = "lblFileName";
			this.lblFileName.Size = new System.Drawing.Size(96, 16);
			this.lblFileName.TabIndex = 1;
			this.lblFileName.Text = "File Name";
			// 
			// txtFileName
			// 
			this.txtFileName.Location = new System.Drawing.Point(16, 48);
			this.txtFileName.Name = "txtFileName";
			this.txtFileName.Size = new System.Drawing.Size(264, 20);
			this.txtFileName.TabIndex = 0;
			this.txtFileName.TextChanged += new System.EventHandler(this.txtFileName_TextChanged);
			// 
			// tabStat
			// 
			this.tabStat.Controls.Add(this.label3);
			this.tabStat.Controls.Add(this.comboStatMeasurementUnit);
			this.tabStat.Controls.Add(this.txtLength);
			this.tabStat.Controls.Add(this.txtPerimeter);
			this.tabStat.Controls.Add(this.txtBoundsArea);
			this.tabStat.Controls.Add(this.txtBoundsPerimeter);
			this.tabStat.Controls.Add(this.txtArea);
			this.tabStat.Controls.Add(this.label2);
			this.tabStat.Controls.Add(this.labelLength);
			this.tabStat.Controls.Add(this.label1);
			this.tabStat.Controls.Add(this.labelPerimeter);
			this.tabStat.Controls.Add(this.labelArea);
			this.tabStat.Location = new System.Drawing.Point(4, 22);
			this.tabStat.Name = "tabStat";
			this.tabStat.Padding = new System.Windows.Forms.Padding(3);
			this.tabStat.Size = new System.Drawing.Size(336, 217);
			this.tabStat.TabIndex = 10;
			this.tabStat.Text = "Statistics";
			this.tabStat.UseVisualStyleBackColor = true;
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(19, 27);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(96, 13);
			this.label3.TabIndex = 3;
			this.label3.Text = "Measurement Unit:";
			// 
			// comboStatMeasurementUnit
			// 
			this.comboStatMeasurementUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboStatMeasurementUnit.FormattingEnabled = true;
			this.comboStatMeasurementUnit.Location = new System.Drawing.Point(156, 24);
			this.comboStatMeasurementUnit.Name = "comboStatMeasurementUnit";
			this.comboStatMeasurementUnit.Size = new System.Drawing.Size(143, 21);
			this.comboStatMeasurementUnit.TabIndex = 2;
			this.comboStatMeasurementUnit.SelectedIndexChanged += new System.EventHandler(this.comboStatMeasurementUnit_SelectedIndexChanged);
			// 
			// txtLength
			// 
			this.txtLength.Location = new System.Drawing.Point(156, 155);
			this.txtLength.Name = "txtLength";
			this.txtLength.ReadOnly = true;
			this.txtLength.Size = new System.Drawing.Size(143, 20);
			this.txtLength.TabIndex = 1;
			// 
			// txtPerimeter
			// 
			this.txtPerimeter.Location = new System.Drawing.Point(156, 129);
			this.txtPerimeter.Name = "txtPerimeter";
			this.txtPerimeter.ReadOnly = true;
			this.txtPerimeter.Size = new System.Drawing.Size(143, 20);
			this.txtPerimeter.TabIndex = 1;
			// 
			// txtBoundsArea
			// 
			this.txtBoundsArea.Location = new System.Drawing.Point(156, 51);
			this.txtBoundsArea.Name = "txtBoundsArea";
			this.txtBoundsArea.ReadOnly = true;
			this.txtBoundsArea.Size = new System.Drawing.Size(143, 20);
			this.txtBoundsArea.TabIndex = 1;
			// 
			// txtBoundsPerimeter
			// 
			this.txtBoundsPerimeter.Location = new System.Drawing.Point(156, 77);
			this.txtBoundsPerimeter.Name = "txtBoundsPerimeter";
			this.txtBoundsPerimeter.ReadOnly = true;
			this.txtBoundsPerimeter.Size = new System.Drawing.Size(143, 20);
			this.txtBoundsPerimeter.TabIndex = 1;
			// 
			// txtArea
			// 
			this.txtArea.Location = new System.Drawing.Point(156, 103);
			this.txtArea.Name = "txtArea";
			this.txtArea.ReadOnly = true;
			this.txtArea.Size = new System.Drawing.Size(143, 20);
			this.txtArea.TabIndex = 1;
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(19, 54);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(100, 13);
			this.label2.TabIndex = 0;
			this.label2.Text = "Bounding box Area:";
			// 
			// labelLength
			// 
			this.labelLength.AutoSize = true;
			this.labelLength.Location = new System.Drawing.Point(19, 158);
			this.labelLength.Name = "labelLength";
			this.labelLength.Size = new System.Drawing.Size(43, 13);
			this.labelLength.TabIndex = 0;
			this.labelLength.Text = "Length:";
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(19, 80);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(122, 13);
			this.label1.TabIndex = 0;
			this.label1.Text = "Bounding box Perimeter:";
			// 
			// labelPerimeter
			// 
			this.labelPerimeter.AutoSize = true;
			this.labelPerimeter.Location = new System.Drawing.Point(19, 132);
			this.labelPerimeter.Name = "labelPerimeter";
			this.labelPerimeter.Size = new System.Drawing.Size(54, 13);
			this.labelPerimeter.TabIndex = 0;
			this.labelPerimeter.Text = "Perimeter:";
			// 
			// labelArea
			// 
			this.labelArea.AutoSize = true;
			this.labelArea.Location = new System.Drawing.Point(19, 106);
			this.labelArea.Name = "labelArea";
			this.labelArea.Size = new System.Drawing.Size(32, 13);
			this.labelArea.TabIndex = 0;
			this.labelArea.Text = "Area:";
			// 
			// btnClose
			// 
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnClose.Location = new System.Drawing.Point(280, 253);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(64, 24);
			this.btnClose.TabIndex = 1;
			this.btnClose.Text = "Close";
			// 
			// checkBoxHighlight
			// 
			this.checkBoxHighlight.AutoSize = true;
			this.checkBoxHighlight.Location = new System.Drawing.Point(19, 187);
			this.checkBoxHighlight.Name = "checkBoxHighlight";
			this.checkBoxHighlight.Size = new System.Drawing.Size(67, 17);
			this.checkBoxHighlight.TabIndex = 18;
			this.checkBoxHighlight.Text = "Highlight";
			this.checkBoxHighlight.UseVisualStyleBackColor = true;
			this.checkBoxHighlight.Visible = false;
			this.checkBoxHighlight.CheckedChanged += new System.EventHandler(this.checkBoxHighlight_CheckedChanged);
			// 
			// ImGearARTPropertyDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(356, 290);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.tabAttrs);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ImGearARTPropertyDialog";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ART Mark Properties";
			this.tabAttrs.ResumeLayout(false);
			this.tabFont.ResumeLayout(false);
			this.tabImage.ResumeLayout(false);
			this.tabImage.PerformLayout();
			this.tabPin.ResumeLayout(false);
			this.tabCallout.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.numCalloutWidth)).EndInit();
			this.tabShape.ResumeLayout(false);
			this.tabShape.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numEndAng)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numStartAng)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numEndLen)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numStartLen)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numWidth)).EndInit();
			this.tabText.ResumeLayout(false);
			this.tabText.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownPadding)).EndInit();
			this.tabColor.ResumeLayout(false);
			this.tabColor.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.trackOpacity)).EndInit();
			this.tabMeasure.ResumeLayout(false);
			this.tabMeasure.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numMeasure2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numMeasure1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numPrecision)).EndInit();
			this.tabPassword.ResumeLayout(false);
			this.tabPassword.PerformLayout();
			this.tabFile.ResumeLayout(false);
			this.tabFile.PerformLayout();
			this.tabStat.ResumeLayout(false);
			this.tabStat.PerformLayout();
			this.ResumeLayout(false);

		}
	}
}
