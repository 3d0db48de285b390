using System.ComponentModel;
using System.Drawing;

namespace GalraNo.EMR.Dialogs.Documents
{
	/// <summary>
	/// This is the representation of a theme elements to affect the coloring 
	/// presentation of the application layer.
	/// </summary>
	public class Theme
	{
		/// <summary>
		/// Unset colours default to Color.Empty, except FormLightColor2, which defaults to white.
		/// </summary>
		private string _name = string.Empty;
		private System.Drawing.Color _formColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _formLightColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _formLightColor2 = System.Drawing.Color.White;
		private System.Drawing.Color _formDarkColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _appWorkspace = System.Drawing.Color.Empty;
		private System.Drawing.Color _backgroundColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _activeTextColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _inactiveTextColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _listViewRowColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _listViewRowColor2 = System.Drawing.Color.Empty;
		private System.Drawing.Color _searchResultTextColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _searchResultTextColor2 = System.Drawing.Color.Empty;
		private System.Drawing.Color _searchResultTextColor3 = System.Drawing.Color.Empty;
		private System.Drawing.Color _unlinkedTemplateFieldColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _logicalFilterColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _customFilterIdColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _customFilterFunctionColor = System.Drawing.Color.Empty;
		private System.Drawing.Color _textHighLightColor = System.Drawing.Color.Empty;

		/// <summary>
		/// Default Theme Constructor
		/// </summary>
		public Theme()
		{
		}

		/// <summary>
		/// Theme Constructor
		/// </summary>
		/// <param name="name">Name of the theme</param>
		/// <param name="formColor">darkest color for the theme</param>
		/// <param name="formLightColor">color for text on the formColor</param>
		/// <param name="formLightColor2">lighter color for text on the dark color</param>
		/// <param name="formDarkColor">Darker color used for linear gradient</param>
		/// <param name="appWorkspace">applicationworkspace or mdi parent background color</param>
		/// <param name="backgroundColor">background color for all forms</param>
		/// <param name="activeTextColor">color of active text</param>
		/// <param name="inactiveTextColor">color of inactive text</param>
		/// <param name="listViewRowColor">every odd row</param>
		/// <param name="listViewRowColor2">every even row</param>
		/// <param name="searchResultTextColor">sub result color for agggregated searches</param>
		/// <param name="unlinkedTemplateFieldColor">template fields that are unlinked to data</param>
		/// <param name="logicalFilterColor">Color of the frames reserved for logic filters (or/ and)</param>
		/// <param name="customFilterIdColor">Color of the frames reserved for ids of custom filters)</param>
		/// <param name="customFilterFunctionColor">Color of the frames reserved for functions of custom filters)</param>
		public Theme(string name, 
		             System.Drawing.Color formColor, 
		             System.Drawing.Color formLightColor,
		             System.Drawing.Color formLightColor2,
		             System.Drawing.Color formDarkColor, 
		             System.Drawing.Color appWorkspace, 
		             System.Drawing.Color backgroundColor,
		             System.Drawing.Color activeTextColor, 
		             System.Drawing.Color inactiveTextColor,
		             System.Drawing.Color listViewRowColor,
		             System.Drawing.Color listViewRowColor2,
		             System.Drawing.Color searchResultTextColor,
		             System.Drawing.Color searchResultTextColor2,
		             System.Drawing.Color searchResultTextColor3,            
		             System.Drawing.Color unlinkedTemplateFieldColor,
		             System.Drawing.Color logicalFilterColor,
		             System.Drawing.Color customFilterIdColor,
		             System.Drawing.Color customFilterFunctionColor,
		             System.Drawing.Color textHighLightColor
			)
		{
			_name = name;
			_formColor = formColor;
			_formLightColor = formLightColor;
			_formLightColor2 = formLightColor2;
			_formDarkColor = formDarkColor;
			_appWorkspace = appWorkspace;
			_backgroundColor = backgroundColor;
			_activeTextColor = activeTextColor;
			_inactiveTextColor = inactiveTextColor;
			_listViewRowColor = listViewRowColor;
			_listViewRowColor2 = listViewRowColor2;
			_searchResultTextColor = searchResultTextColor;
			_searchResultTextColor2 = searchResultTextColor2;
			_searchResultTextColor3 = searchResultTextColor3;
			_unlinkedTemplateFieldColor = unlinkedTemplateFieldColor;
			_logicalFilterColor = logicalFilterColor;
			_customFilterIdColor = customFilterIdColor;
			_customFilterFunctionColor = customFilterFunctionColor;
			_textHighLightColor = textHighLightColor;
		}

		/// <summary>
		/// Clone function
		/// </summary>
		/// <returns>New Theme object with the current value</returns>
		public Theme Clone()
		{
			// Color is a value type, so the clone shares nothing mutable with the original except
			// the name string.
			return new Theme( _name, 
			                  _formColor, 
			                  _formLightColor,
			                  _formLightColor2,
			                  _formDarkColor,
			                  _appWorkspace, 
			                  _backgroundColor,
			                  _activeTextColor, 
			                  _inactiveTextColor,
			                  _listViewRowColor,
			                  _listViewRowColor2,
			                  _searchResultTextColor,
			                  _searchResultTextColor2,
			                  _searchResultTextColor3,
			                  _unlinkedTemplateFieldColor,
			                  _logicalFilterColor,
			                  _customFilterIdColor,
			                  _customFilterFunctionColor,
			                  _textHighLightColor
				);
		}

		#region Properties

		/// <summary>
		/// Public member to read or set the Name of the theme object
		/// </summary>
		[Category("General"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public string Name
		{
			get{return _name;}
			set{_name = value;}
		}

		/// <summary>
		/// Public member to read or set the FormColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color FormColor
		{
			get{return _formColor;}
			set{_formColor = value;}
		}

		/// <summary>
		/// Public member to read or set the FormLightColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color FormLightColor
		{
			get{return _formLightColor;}
			set{_formLightColor = value;}
		}

		/// <summary>
		/// Public member to read or set the FormLightColor2 of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color FormLightColor2
		{
			get{return _formLightColor2;}
			set{_formLightColor2 = value;}
		}

		/// <summary>
		/// Public member to read or set the FormDarkColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color FormDarkColor
		{
			get{return _formDarkColor;}
			set{_formDarkColor = value;}
		}

		/// <summary>
		/// Public member to read or set the ApplicationWorkspace of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color ApplicationWorkspace
		{
			get{return _appWorkspace;}
			set{_appWorkspace = value;}
		}

		/// <summary>
		/// Public member to read or set the BackgroundColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color BackgroundColor
		{
			get{return _backgroundColor;}
			set{_backgroundColor = value;}
		}

		/// <summary>
		/// Public member to read or set the ActiveTextColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color ActiveTextColor
		{
			get{return _activeTextColor;}
			set{_activeTextColor = value;}
		}

		/// <summary>
		/// Public member to read or set the InactiveTextColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color InactiveTextColor
		{
			get{return _inactiveTextColor;}
			set{_inactiveTextColor = value;}
		}

		/// <summary>
		/// Public member to read or set the ListViewRowColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color ListViewRowColor
		{
			get{return _listViewRowColor;}
			set{_listViewRowColor = value;}
		}

		/// <summary>
		/// Public member to read or set the ListViewRowColor2 of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color ListViewRowColor2
		{
			get{return _listViewRowColor2;}
			set{_listViewRowColor2 = value;}
		}

		/// <summary>
		/// Public member to read or set the SearchResultTextColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color SearchResultTextColor
		{
			get{return _searchResultTextColor;}
			set{_searchResultTextColor = value;}
		}

		/// <summary>
		/// Public member to read or set the SearchResultTextColor2 of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color SearchResultTextColor2
		{
			get{return _searchResultTextColor2;}
			set{_searchResultTextColor2 = value;}
		}

		/// <summary>
		/// Public member to read or set the SearchResultTextColor3 of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color SearchResultTextColor3
		{
			get{return _searchResultTextColor3;}
			set{_searchResultTextColor3 = value;}
		}

		/// <summary>
		/// Public member to read or set the unlinkedTemplateFieldColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color UnlinkedTemplateFieldColor
		{
			get{return _unlinkedTemplateFieldColor;}
			set{_unlinkedTemplateFieldColor = value;}
		}

		/// <summary>
		/// Public member to read or set the CustomFilterLogicColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color CustomFilterLogicColor
		{
			// Backed by the logical filter colour field, so it maps to the logicalFilterColor
			// constructor argument.
			get{return _logicalFilterColor;}
			set{_logicalFilterColor = value;}
		}

		/// <summary>
		/// Public member to read or set the CustomFilterIdColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color CustomFilterIdColor
		{
			get{return _customFilterIdColor;}
			set{_customFilterIdColor = value;}
		}

		/// <summary>
		/// Public member to read or set the CustomFilterFunctionColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color CustomFilterFunctionColor
		{
			get{return _customFilterFunctionColor;}
			set{_customFilterFunctionColor = value;}
		}

		/// <summary>
		/// Public member to read or set the TextHighLightColor of the theme object
		/// </summary>
		[Category("Color"),
		Description(""),
		Browsable(true),
		DesignOnly(false),
		Bindable(false),
		ReadOnly(false), DefaultValue("")]
		public System.Drawing.Color TextHighLightColor
		{
			get{return _textHighLightColor;}
			set{_textHighLightColor = value;}
		}

		#endregion

		#region Public Static Functions
		/// <summary>
		/// Public static fields, not read-only: code that changes a property on these changes the
		/// shared preset for the whole application; use Clone to get an editable copy.
		/// </summary>
		public static Theme WINDOWS_XP_DEFAULT_THEME = 
            new Theme("Windows XP Theme",
                 SystemColors.InactiveCaption,
                 SystemColors.InactiveCaptionText,
                 Color.White,
                 Color.FromArgb( 160, 187, 208 ),
                 SystemColors.AppWorkspace,
                 Color.Transparent,
                 Color.Transparent,
                 Color.Transparent,
                 Color.White,
                 Color.FromArgb( 249, 248, 242 ),
                 Color.Blue,
                 Color.Green,
                 Color.Red,
                 System.Drawing.Color.Blue,
                 System.Drawing.Color.Blue,
                 Color.DarkGreen,
                 Color.DarkRed,
                 SystemColors.Highlight
                 );

		/// <summary>
		/// Differs from the XP preset only in name and in the first three form colours, which all
		/// follow the system Control colour.
		/// </summary>
		public static Theme WINDOWS_2000_DEFAULT_THEME = 
            new Theme("Windows 2000 Theme",
                 SystemColors.Control,
                 SystemColors.Control,
                 SystemColors.Control,
                 Color.FromArgb( 160, 187, 208 ),
                 SystemColors.AppWorkspace,
                 Color.Transparent,
                 Color.Transparent,
                 Color.Transparent,
                 Color.White,
                 Color.FromArgb( 249, 248, 242 ),
                 Color.Blue,
                 Color.Green,
                 Color.Red,
                 System.Drawing.Color.Blue,
                 System.Drawing.Color.Blue,
                 Color.DarkGreen,
                 Color.DarkRed,
                 SystemColors.Highlight
                 );

		/// <summary>
		/// Form colour and dark colour are the same value here, so gradients drawn between them
		/// have no visible shift.
		/// </summary>
		public static Theme GALRANO_DEFAULT_THEME = 
            new Theme("GalraNo Theme",
                 Color.FromArgb( 160, 181, 233 ),
                 Color.FromArgb( 234, 240, 251 ),
                 Color.White,
                 Color.FromArgb( 160, 181, 233 ),
                 Color.FromArgb( 128, 128, 128 ),
                 Color.Transparent,
                 Color.Transparent,
                 Color.Transparent,
                 Color.White,
                 Color.FromArgb (249, 248, 242),
                 Color.Blue,
                 Color.Green,
                 Color.Red,
                 System.Drawing.Color.Blue,
                 System.Drawing.Color.Blue,
                 Color.DarkGreen,
                 Color.DarkRed,
                 SystemColors.Highlight
                 );
		#endregion
	}
}
