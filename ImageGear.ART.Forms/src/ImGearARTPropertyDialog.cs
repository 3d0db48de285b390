/*
 * Declares the fields of a Windows Forms dialog for viewing and setting the properties of an
 * ImGearARTMark. A single TabControl groups the controls into pages for color, shape, text, font,
 * password, image, file, measurement, callout, pin and statistics. Shared ColorDialog, FontDialog
 * and OpenFileDialog instances sit beside the controls. Two non-control fields hold an
 * ImGearPageView and an ImGearARTMark. This part of the partial class declares state only and
 * contains no methods.
 */
using System.ComponentModel;
using System.Windows.Forms;

using ImageGear.Core;
using ImageGear.ART;
using ImageGear.Windows.Forms;


namespace ImageGear.ART.Forms
{
   public partial class ImGearARTPropertyDialog : System.Windows.Forms.Form
   {
      /// <summary>
      /// A System.ComponentModel.Container disposes every component added to it when the container
      /// itself is disposed.
      /// </summary>
      private System.ComponentModel.Container components;
      private System.Windows.Forms.TabControl tabAttrs;
      /// <summary>
      /// Only one ColorDialog is declared, yet five color buttons exist: btnColor1 to btnColor4 and
      /// btnCalloutColor.
      /// </summary>
      private System.Windows.Forms.ColorDialog dlgColor;
      private System.Windows.Forms.Button btnClose;
      private System.Windows.Forms.TabPage tabColor;
      /// <summary>
      /// Each numbered color button has a matching label and a matching chkNoColor check box with
      /// the same number.
      /// </summary>
      private System.Windows.Forms.Button btnColor1;
      private System.Windows.Forms.Label lblColor1;
      private System.Windows.Forms.Label lblColor2;
      private System.Windows.Forms.Button btnColor2;
      private System.Windows.Forms.Label lblColor3;
      private System.Windows.Forms.Button btnColor3;
      /// <summary>
      /// A TrackBar holds integer values within its Minimum to Maximum range.
      /// </summary>
      private System.Windows.Forms.TrackBar trackOpacity;
      private System.Windows.Forms.Label lblOpacity;
      private System.Windows.Forms.TabPage tabShape;
      private System.Windows.Forms.Label lblStyle;
      private System.Windows.Forms.ComboBox comboStyle;
      private System.Windows.Forms.Label lblWidth;
      /// <summary>
      /// This field and m_Mark are the only fields whose types are not Windows Forms types.
      /// </summary>
      private ImGearPageView m_PageView;
      /// <summary>
      /// NumericUpDown.Value is a decimal kept within Minimum and Maximum, so code using it as a
      /// width must convert it to another numeric type.
      /// </summary>
      private System.Windows.Forms.NumericUpDown numWidth;
      private System.Windows.Forms.TabPage tabText;
      private System.Windows.Forms.TextBox txtText;
      private System.Windows.Forms.CheckBox chkWrap;
      private System.Windows.Forms.Label lblStart;
      private System.Windows.Forms.Label lblEnd;
      /// <summary>
      /// The start and end sides each have a combo box, a length NumericUpDown and an angle
      /// NumericUpDown, and each of these has its own label.
      /// </summary>
      private System.Windows.Forms.ComboBox comboStart;
      private System.Windows.Forms.ComboBox comboEnd;
      private System.Windows.Forms.NumericUpDown numStartLen;
      private System.Windows.Forms.NumericUpDown numEndLen;
      private System.Windows.Forms.NumericUpDown numStartAng;
      private System.Windows.Forms.Label lblStartLen;
      private System.Windows.Forms.Label lblStartAngle;
      private System.Windows.Forms.Label lblEndLen;
      private System.Windows.Forms.Label lblEndAng;
      private System.Windows.Forms.NumericUpDown numEndAng;
      private System.Windows.Forms.CheckBox chkClosed;
      private System.Windows.Forms.TextBox txtFileName;
      private System.Windows.Forms.Label lblFileName;
      private System.Windows.Forms.Button btnFileName;
      /// <summary>
      /// Only one OpenFileDialog is declared, and btnFileName sits beside txtFileName.
      /// </summary>
      private System.Windows.Forms.OpenFileDialog dlgOpenFile;
      private System.Windows.Forms.TabPage tabFont;
      private System.Windows.Forms.Button btnFont;
      private System.Windows.Forms.FontDialog dlgFont;
      private System.Windows.Forms.Label lblFont;
      private System.Windows.Forms.TabPage tabPassword;
      private System.Windows.Forms.TextBox txtPassword;
      private System.Windows.Forms.Label lblPassword;
      /// <summary>
      /// These check boxes pair with btnColor1 to btnColor3, and chkNoColor4 pairs with btnColor4.
      /// </summary>
      private System.Windows.Forms.CheckBox chkNoColor1;
      private System.Windows.Forms.CheckBox chkNoColor2;
      private System.Windows.Forms.CheckBox chkNoColor3;
      private System.Windows.Forms.CheckBox chkNoBorder;
      private System.Windows.Forms.CheckBox chkShading;
      private System.Windows.Forms.TabPage tabImage;
      private System.Windows.Forms.Label lblColor4;
      private System.Windows.Forms.Button btnColor4;
      private System.Windows.Forms.CheckBox chkNoColor4;
      private System.Windows.Forms.Label lblImageAlign;
      private System.Windows.Forms.ComboBox comboImageAlign;
      private System.Windows.Forms.Label lblImageOrientation;
      private System.Windows.Forms.ComboBox comboImageOrientation;
      private System.Windows.Forms.Label lblImageFitMode;
      private System.Windows.Forms.ComboBox comboImageFitMode;
      private System.Windows.Forms.Label lblImageAspect;
      private System.Windows.Forms.TextBox txtImageAspect;
      /// <summary>
      /// A second alignment combo box is declared, and no label field pairs with it.
      /// </summary>
      private System.Windows.Forms.ComboBox comboImageAlign2;
      private System.Windows.Forms.TabPage tabFile;
      private System.Windows.Forms.ComboBox comboTextType;
      private System.Windows.Forms.Button btnFileAction;
      private System.Windows.Forms.TabPage tabMeasure;
      private System.Windows.Forms.Label lblPrecision;
      private System.Windows.Forms.NumericUpDown numPrecision;
      private System.Windows.Forms.Label lblMeasure1;
      private System.Windows.Forms.NumericUpDown numMeasure1;
      private System.Windows.Forms.Label lblMeasure2;
      private System.Windows.Forms.NumericUpDown numMeasure2;
      private System.Windows.Forms.CheckBox chkVisible;
      private System.Windows.Forms.Label lblCalloutStyle;
      private System.Windows.Forms.ComboBox comboCalloutStyle;
      private System.Windows.Forms.Label lblCalloutWidth;
      private System.Windows.Forms.NumericUpDown numCalloutWidth;
      /// <summary>
      /// Callout settings are split between this tab's style, width and check boxes and the
      /// separate tabCallout page, which has its own color button and no-color check box.
      /// </summary>
      private System.Windows.Forms.CheckBox chkNoCallout;
      private System.Windows.Forms.CheckBox chkNoCalloutAttrs;
      private System.Windows.Forms.TabPage tabCallout;
      private System.Windows.Forms.Label lblCalloutType;
      private System.Windows.Forms.ComboBox comboCalloutType;
      private System.Windows.Forms.Label lblCalloutColor;
      private System.Windows.Forms.Button btnCalloutColor;
      private System.Windows.Forms.CheckBox chkNoCalloutColor;
      private System.Windows.Forms.TabPage tabPin;
      private System.Windows.Forms.Label lblPinAlign;
      private System.Windows.Forms.ComboBox comboPinAlign;
      private System.Windows.Forms.CheckBox chkNoPin;
      /// <summary>
      /// The statistics page shows values in text boxes: length, perimeter, area, bounds area and
      /// bounds perimeter.
      /// </summary>
      private System.Windows.Forms.TabPage tabStat;
      private System.Windows.Forms.Label labelLength;
      private System.Windows.Forms.Label labelPerimeter;
      private System.Windows.Forms.Label labelArea;
      private System.Windows.Forms.TextBox txtLength;
      private System.Windows.Forms.TextBox txtPerimeter;
      private System.Windows.Forms.TextBox txtBoundsArea;
      private System.Windows.Forms.TextBox txtBoundsPerimeter;
      private System.Windows.Forms.TextBox txtArea;
      /// <summary>
      /// label1 and label2 carry generic names, so their roles are not clear from the declarations.
      /// </summary>
      private System.Windows.Forms.Label label2;
      private System.Windows.Forms.Label label1;
      private System.Windows.Forms.Label lblMeasurementUnits;
      private System.Windows.Forms.ComboBox comboMeasurementUnits;
      /// <summary>
      /// Holds an ImGearARTMark, the ImageGear ART mark type.
      /// </summary>
      private ImGearARTMark m_Mark;
      private System.Windows.Forms.Label label3;
      /// <summary>
      /// This unit combo box is a separate field from comboMeasurementUnits, so the statistics page
      /// and the measurement page each keep their own unit selection.
      /// </summary>
      private System.Windows.Forms.ComboBox comboStatMeasurementUnit;
      private System.Windows.Forms.CheckBox chkAutoSize;
      private System.Windows.Forms.Label labelPadding;
      /// <summary>
      /// Padding uses a NumericUpDown and sits next to chkAutoSize.
      /// </summary>
      private System.Windows.Forms.NumericUpDown numericUpDownPadding;
      private System.Windows.Forms.CheckBox checkBoxLabelVisible;
      private System.Windows.Forms.Label labelJoin;
      private System.Windows.Forms.Label labelCap;
      /// <summary>
      /// The join and cap combo boxes each have their own label, labelJoin and labelCap.
      /// </summary>
      private System.Windows.Forms.ComboBox comboJoin;
      private System.Windows.Forms.ComboBox comboCap;
      private System.Windows.Forms.CheckBox checkBoxHighlight;
   }
}
