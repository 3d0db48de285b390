/*
 * Turns template field definitions into Windows Forms controls and applies field triggers to them.
 * The array's constructors walk a template's fields, pick a wrapper class from each field's type
 * and display style, and add it; grid, graph, note, web and similar types get no control. Each
 * wrapper's base constructor sets its control's position, font, visibility and tab order from the
 * field and links the control back to the wrapper through Tag. RenderTriggers then runs a field's
 * focus-lost triggers against the whole array, checking each trigger's condition against the
 * patient data tables before it hides, shows or fills target controls found by table name.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.UI;
using System.Web;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;


namespace GalraNo.GaldaRel.Templates
{
    public class GaldaRelTemplateUIControlArray : TemplateConditionalTargetArray
    {
        public GaldaRelTemplateUIControlArray(EMRTemplate template, TemplateSettings settings)
			: base()
        {
			// Each field is built inside its own try. A field whose control fails to build is
			// reported through the exception handler and skipped, and the rest of the template
			// still loads.
			foreach (EMRTemplateField field in template.Fields.Values)
            {
				try
				{
					// The field type is trimmed and matched without regard to case. A type
					// matching no case falls through and adds nothing, the same outcome as the
					// listed grid and web types.
					switch (field.FieldType.ToUpper().Trim())
					{
						case "BUTTON":
							this.Add(new GaldaRelTemplateUIControlButton(field, settings)); break;
						case "TEXT":
						case "NUMERIC":
						case "DECIMAL":
							// Text, numeric and decimal fields choose their control by DisplayAs,
							// and anything unrecognised, including an empty value, gets a text
							// box. A null DisplayAs throws here, and the catch skips that field.
							switch (field.DisplayAs.Trim().ToUpper())
							{
								case "CHECKBOX":
									this.Add(new GaldaRelTemplateUIControlCheckBox(field, settings)); break;
								case "HYPERTEXT":
									this.Add(new GaldaRelTemplateUIControlHyperLink(field, settings)); break;
								case "RADIOBUTTON":
									this.Add(new GaldaRelTemplateUIControlRadioButton(field, settings)); break;
								default:
									this.Add(new GaldaRelTemplateUIControlTextBox(field, settings)); break;
							}
							break;
						case "LABEL":
							this.Add(new GaldaRelTemplateUIControlLabel(field, settings, template)); break;
						case "TIME":
							this.Add(new GaldaRelTemplateUIControlTime(field, settings)); break;
						case "DATE":
							this.Add(new GaldaRelTemplateUIControlDate(field, settings)); break;
						case "IMAGE":
							this.Add(new GaldaRelTemplateUIControlImage(field, settings)); break;
						case "DEMOGRD":
						case "DATAGRD":
						case "DATASHT":
						case "FLEXGRD":
						case "SUMGRD":
						case "GRAPH":
						case "NOTE":
						case "FAMUNIT":
						case "ENCNTSHT":
						case "WEB":
							// These types get no control; continue moves straight on to the next
							// field.
							continue;
					}
				}
				catch (Exception ex) 
				{
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(ex);
				}
            }
        }

		/// <summary>
		/// Uses the same mapping as the EMRTemplate constructor, but over a GaldaRelTemplate's
		/// field list. The one difference is that a text, numeric or decimal field with a pick list
		/// becomes a drop-down list whatever its DisplayAs says.
		/// </summary>
		public GaldaRelTemplateUIControlArray(GaldaRelTemplate template, TemplateSettings settings)
			: base()
		{
			foreach (GaldaRelTemplateField field in template.Fields)
			{
				try
				{
					switch (field.FieldType.ToUpper().Trim())
					{
						case "BUTTON":
							this.Add(new GaldaRelTemplateUIControlButton(field, settings)); break;
						case "TEXT":
						case "NUMERIC":
						case "DECIMAL":
							if (field.ContainsPickList)
								this.Add(new GaldaRelTemplateUIControlDropDownList(field, settings));
							else
							{
								switch (field.DisplayAs.Trim().ToUpper())
								{
									case "CHECKBOX":
										this.Add(new GaldaRelTemplateUIControlCheckBox(field, settings)); break;
									case "HYPERTEXT":
										this.Add(new GaldaRelTemplateUIControlHyperLink(field, settings)); break;
									case "RADIOBUTTON":
										this.Add(new GaldaRelTemplateUIControlRadioButton(field, settings)); break;
									default:
										this.Add(new GaldaRelTemplateUIControlTextBox(field, settings)); break;
								}
							}
							break;
						case "LABEL":
							this.Add(new GaldaRelTemplateUIControlLabel(field, settings, template)); break;
						case "TIME":
							this.Add(new GaldaRelTemplateUIControlTime(field, settings)); break;
						case "DATE":
							this.Add(new GaldaRelTemplateUIControlDate(field, settings)); break;
						case "IMAGE":
							this.Add(new GaldaRelTemplateUIControlImage(field, settings)); break;
						case "DEMOGRD":
						case "DATAGRD":
						case "DATASHT":
						case "FLEXGRD":
						case "SUMGRD":
						case "GRAPH":
						case "NOTE":
						case "FAMUNIT":
						case "ENCNTSHT":
						case "WEB":
							continue;
					}
				}
				catch (Exception ex)
				{
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(ex);
				}
			}
		}
    }

    /// <summary>
    /// Base wrapper that pairs one control with its field. It implements the render-target
    /// interface so the array can find it by table name, and it supplies empty defaults for the
    /// value and script members that subclasses override.
    /// </summary>
    public abstract class GaldaRelTemplateUIControl : ITemplateConditionRenderTarget
    {
        public List<System.Windows.Forms.Control> ValidatorControls;
        public Control Control;

        public GaldaRelTemplateField m_Field;

        public GaldaRelTemplateUIControl(Control ctl, EMRTemplateField fld, TemplateSettings settings)
        {
            // A field passed as EMRTemplateField is used directly when it already is a
            // GaldaRelTemplateField and is wrapped in a new one otherwise, so later code can use
            // the GaldaRel members of Field.
            this.Field = fld as GaldaRelTemplateField ?? new GaldaRelTemplateField(fld);
            this.ValidatorControls = null;
            this.SetStandardAttributes(ctl, settings);
        }

        public GaldaRelTemplateUIControl(Control ctl, GaldaRelTemplateField fld, TemplateSettings settings)
        {
            this.Field = fld;
            this.ValidatorControls = null;
            this.SetStandardAttributes(ctl, settings);
        }

        public GaldaRelTemplateField Field
        {
            get { return m_Field; }
            set { m_Field = value; }
        }

        /// <summary>The table name of the field, by which triggers name their targets.</summary>
        public string TableName
        {
            get { return Field.TableName; }
        }

        /// <summary>
        /// Runs from both base constructors before any subclass constructor body, so a subclass
        /// override sees Field already set but nothing its own constructor assigns.
        /// </summary>
        protected virtual void SetStandardAttributes(System.Windows.Forms.Control ctl, TemplateSettings settings)
        {
            Control = ctl;
            // Tag points back at this wrapper, which lets code holding only the control reach its
            // field and wrapper.
            Control.Tag = this;
            Control.Name = UtilityFunctions.ReplaceGuidChars(this.Field.Id);
            Control.Visible = !this.Field.Hidden;
            Control.Enabled = true;
            // TabOrder is shifted by one, so a field with TabOrder 0 gets TabIndex 1.
            Control.TabIndex = (short)(Convert.ToInt32(this.Field.TabOrder) + 1);
            Control.Left = this.Field.X + settings.XPosOffset - 8;
            Control.Top = this.Field.Y + settings.YPosOffset - 8;
            System.Drawing.FontStyle tmpFontStyle = System.Drawing.FontStyle.Regular;
            if (this.Field.FontItalic)
                tmpFontStyle |= System.Drawing.FontStyle.Italic;

            if (this.Field.FontBold)
                tmpFontStyle |= System.Drawing.FontStyle.Bold;

            // The size is taken as an absolute value, so a FontSize of -10 gives a 10-point font.
            // A size of 0 makes the Font constructor throw, and the array's catch then skips the
            // field.
            if (Convert.ToInt32(this.Field.FontSize) > 1)
                Control.Font = new System.Drawing.Font(this.Field.FontName, Math.Abs(Convert.ToInt32(this.Field.FontSize)), tmpFontStyle);
            else
                Control.Font = new System.Drawing.Font(this.Field.FontName, Math.Abs(Convert.ToInt32(this.Field.FontSize)), tmpFontStyle);
            Control.ForeColor = this.Field.ForeColor;
            // Overrides the Enabled = true above, so a hidden field's control is also disabled.
            ctl.Enabled = !this.Field.Hidden;
            ctl.SetBounds(this.Field.X, this.Field.Y, this.Field.Width, this.Field.Height);
        }

        /// <summary>
        /// Applies this field's triggers to other controls in the array; only FocusLost triggers
        /// act, and each one runs only if its condition passes. An exception in one trigger is
        /// swallowed and the remaining triggers still run.
        /// </summary>
        public virtual string RenderTriggers(ref GaldaRelTemplateUIControlArray controls, ref GaldaRelTemplate template, ref GaldaRelPatientTemplateData data)
        {
            if (this.Field.Triggers.Count == 0) return string.Empty;
            System.Text.StringBuilder sbJS = new System.Text.StringBuilder();
            foreach (GaldaRelTriggerBase e in this.Field.Triggers)
            {
                try
                {
                    switch (e.Event)
                    {
                        case EMRTriggerEvent.FocusLost:
                            switch (e.Action)
                            {
                                case EMRTriggerAction.HideField:
                                    if (RenderPopulateConditionals(ref controls, ref template, e, ref data))
                                    {
                                        // Target may hold several table names separated by '|',
                                        // and each name may match several controls; every match is
                                        // hidden and disabled.
                                        string[] ctls = e.Target.Split('|');
                                        foreach (string strCtl in ctls)
                                        {
                                            ITemplateConditionRenderTarget[] hideMe = controls.FindMultipleByTableName(strCtl);
                                            foreach (ITemplateConditionRenderTarget hideMeMultiple in hideMe)
                                                ((GaldaRelTemplateUIControl)hideMeMultiple).HideControl();
                                        }
                                    }
                                    break;
                                case EMRTriggerAction.ShowField:
                                    // Mirrors HideField: every control matched by every
                                    // '|'-separated target is shown and enabled.
                                    if (RenderPopulateConditionals(ref controls, ref template, e, ref data))
                                    {
                                        string[] ctls = e.Target.Split('|');
                                        foreach (string strCtl in ctls)
                                        {
                                            ITemplateConditionRenderTarget[] hideMe = controls.FindMultipleByTableName(strCtl);
                                            foreach (ITemplateConditionRenderTarget hideMeMultiple in hideMe)
                                                ((GaldaRelTemplateUIControl)hideMeMultiple).ShowControl();
                                        }
                                    }
                                    break;
                                case EMRTriggerAction.Populate:
                                    if (RenderPopulateConditionals(ref controls, ref template, e, ref data))
                                    {
                                        // Targets and value expressions are paired by position.
                                        // With Target "A|B" and FieldValue "x|y", A gets the
                                        // result of x and B the result of y. If there are fewer
                                        // values than targets, the index overruns, the catch ends
                                        // this trigger, and targets already written keep their new
                                        // values.
                                        string[] targets = e.Target.Split('|');
                                        string[] values = e.FieldValue.Split('|');
                                        for (int i = 0; i < targets.Length; i++)
                                        {
                                            GaldaRelTemplateUIControl t = (GaldaRelTemplateUIControl)controls.FindByTableName(targets[i]);
                                            // Field references in the expression are replaced from
                                            // the patient data before it is calculated.
                                            TemplateConditionalExpression tc = new TemplateConditionalExpression(values[i]);
                                            tc.SubstituteValues(data.DataTables);
                                            object returnValue = tc.Calculate();
                                            if (t != null)
                                            {
                                                t.SetValue(returnValue.ToString());
                                                // Both the control and the matching data-table field
                                                // get the result, so conditions evaluated later
                                                // against the data see it.
                                                data.DataTables[t.Field.TableName].Fields[t.Field.Name].Value = returnValue.ToString();
                                            }
                                            else
                                            {
                                                // With no matching control, only the data store is
                                                // written, keyed by the target name.
                                                data.DataTables.SetValue(targets[i], returnValue.ToString());
                                            }
                                        }
                                    }
                                    break;
                            } //end switch
                            break;
                        case EMRTriggerEvent.UponRetrieve:
                        case EMRTriggerEvent.UponSave:
                        case EMRTriggerEvent.ValueChanged:
                        default:
                            break;
                    } //end switch
                }
                catch (Exception)
                {
                }
            }
            return sbJS.ToString();
        }

        /// <summary>
        /// A null or empty condition passes. Otherwise the condition is evaluated with patient
        /// values substituted in; a failure to parse or evaluate is reported and counts as false,
        /// so the trigger's action is skipped.
        /// </summary>
        protected bool RenderPopulateConditionals(ref GaldaRelTemplateUIControlArray controls, ref GaldaRelTemplate template, GaldaRelTriggerBase b, ref GaldaRelPatientTemplateData data)
        {
            try
            {
                if (string.IsNullOrEmpty(b.Condition)) return true;
                TemplateConditionalExpression tc = new TemplateConditionalExpression(b.Condition);
                tc.SubstituteValues(data.DataTables);
                return tc.Evaluate();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            return false;
        }

        public virtual void SetValue(string val)  { }
        public virtual void RenderValidatorControls() { }
        /// <summary>
        /// For example, "###-##" becomes "999-99"; all other characters are kept.
        /// </summary>
        protected static string FormatMaskField(string mask) 
        {
            return mask.Replace("#", "9");
        }

        public virtual string GetValue()
        {
            return string.Empty;
        }

        public virtual string SetValue()
        {
            return string.Empty;
        }

        public virtual string SetValue(GaldaRelTriggerBase b, string val)
        {
            return string.Empty;
        }

        public virtual string JavaScriptHideControl()
        {
            return string.Empty;
        }

        public virtual string JavaScriptShowControl()
        {
            return string.Empty;
        }

        /// <summary>
        /// Visible and Enabled change together, matching how the base constructor disables hidden
        /// fields.
        /// </summary>
        public virtual void ShowControl()
        {
            Control.Visible = true;
            Control.Enabled = true;
        }

        public virtual void HideControl()
        {
            Control.Visible = false;
            Control.Enabled = false;
        }

    }




    public class GaldaRelTemplateUIControlButton : GaldaRelTemplateUIControl
    {
        public GaldaRelTemplateUIControlButton(EMRTemplateField fld, TemplateSettings settings)
            : base(new Button(), fld, settings)
        {
            ((Button)this.Control).Text = fld.DefaultValue;
        }
    }

    public class GaldaRelTemplateUIControlTextBox : GaldaRelTemplateUIControl
    {
        public GaldaRelTemplateUIControlTextBox(EMRTemplateField fld, TemplateSettings settings)
            : base(new TextBox(), fld, settings)
        {
            ((TextBox)this.Control).MaxLength = System.Convert.ToInt32(fld.FieldLength);
            ((TextBox)this.Control).BackColor = System.Drawing.Color.White;
            ((TextBox)this.Control).Multiline = true;

            // Any justification not listed falls to left alignment.
            switch (this.Field.Justification)
            {
                case TemplateFieldJustification.Center:
                    ((TextBox)this.Control).TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
                    break;
                case TemplateFieldJustification.Right:
                    ((TextBox)this.Control).TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
                    break;
                case TemplateFieldJustification.Left:
                default:
                    ((TextBox)this.Control).TextAlign = System.Windows.Forms.HorizontalAlignment.Left;
                    break;
            }
        }

        public override void SetValue(string val)
        {
            ((System.Windows.Forms.TextBox)this.Control).Text = val;
        }
    }


    public class GaldaRelTemplateUIControlDropDownList : GaldaRelTemplateUIControl
    {
        public GaldaRelTemplateUIControlDropDownList(EMRTemplateField fld, TemplateSettings settings)
            : base(new ComboBox(), fld, settings)
        {
            ((ComboBox)this.Control).Text = fld.DefaultValue;
            ((ComboBox)this.Control).BackColor = System.Drawing.Color.White;
            ((ComboBox)this.Control).DropDownStyle = ComboBoxStyle.Simple;
        }

        public override void SetValue(string val)
        {
            // Null or empty values are ignored and the current text stays, whereas the text box's
            // SetValue clears its text on an empty value.
            if (!string.IsNullOrEmpty(val))
                ((System.Windows.Forms.ComboBox)this.Control).Text = val;
        }

    }


    public class GaldaRelTemplateUIControlCheckBox : GaldaRelTemplateUIControl
    {
        string m_CheckedValue = "1";
        string m_UncheckedValue = "0";
        public GaldaRelTemplateUIControlCheckBox(EMRTemplateField fld, TemplateSettings settings)
            : base(new CheckBox(), fld, settings)
        {
            ((CheckBox)this.Control).Text = fld.DefaultValue;
            ((CheckBox)this.Control).BackColor = System.Drawing.Color.Transparent;
            ((CheckBox)this.Control).FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            ((CheckBox)this.Control).AutoSize = true;

            // A Picture such as "Y|N" makes "Y" the checked value and "N" the unchecked value;
            // without a '|' the defaults "1" and "0" remain. Only the first two parts are read.
            if (!string.IsNullOrEmpty(fld.Picture) && fld.Picture.Contains("|"))
            {
                string[] picArr = fld.Picture.Split('|');
                m_CheckedValue = picArr[0];
                m_UncheckedValue = picArr[1];
            }
        }

        /// <summary>
        /// "1" checks the box even when a custom checked value is set. With Picture "Y|N", both "Y"
        /// and "1" check it and anything else clears it.
        /// </summary>
        public override void SetValue(string val)
        {
            ((CheckBox)this.Control).Checked = (val == m_CheckedValue || val == "1");
        }
    }

    public class GaldaRelTemplateUIControlRadioButton : GaldaRelTemplateUIControl
    {
        /// <summary>
        /// The caption comes from Picture, and the field's default value is stored in Tag,
        /// replacing the wrapper reference the base constructor put there.
        /// </summary>
        public GaldaRelTemplateUIControlRadioButton(EMRTemplateField fld, TemplateSettings settings)
            : base(new CheckBox(), fld, settings)
        {
            ((CheckBox)this.Control).Text = fld.Picture;
            ((CheckBox)this.Control).Tag = fld.DefaultValue;
            this.Control.BackColor = System.Drawing.Color.Transparent;
        }

        /// <summary>
        /// Checked only when the incoming value equals the field's default value exactly, including
        /// case.
        /// </summary>
        public override void SetValue(string val)
        {
            ((CheckBox)this.Control).Checked = val == this.Field.DefaultValue;
        }
    }
}
