/*
 * A designer component that holds a piece of text and a note for translators. Both are marked
 * Localizable, so the designer can keep per-language values for them.
 */
using System.ComponentModel;
using System.Drawing.Design;

namespace GalraNo.GaldaRel.UI
{
	[Localizable(true)]
	public class LocalizableString : Component
	{
		private string m_Description;
		private string m_Value;

		[Localizable(true)]
		[Description("Gets / Sets a description helpful to somebody localizing the application.")]
		[Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(UITypeEditor))]
		public string Description
		{
			get
			{
				return m_Description;
			}

			set
			{
				m_Description = value;
			}
		}
		
		[Localizable(true)]
		[Description("Gets / Sets the language-specific value of the string.")]
		[Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(UITypeEditor))]
		public string Value
		{
			get
			{
				return m_Value;
			}

			set
			{
				m_Value = value;
			}
		}
	}
}
