using System;
using System.Text;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using System.IO;
using System.Windows.Forms.Design;
using GalraNo.GaldaRel.SQLDB;
using GalraNo.Core.Generics;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Utilities;
using GalraNo.Core.UI;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.Core.Generics
{
    /// <summary>
    /// Gives PropertyGrid a list of descriptors built at run time in place of reflected members, so
    /// the grid shows only what AddProperty put in.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class PropertyGridInterfaceClass : Component, ICustomTypeDescriptor
    {
        PropertyDescriptorCollection propertyCollection = null;
        private int _maxLength;
        public PropertyGridInterfaceClass()
        {
            propertyCollection = new PropertyDescriptorCollection(new PropertyDescriptor[0]);
        }


        /// <summary>
        /// The setter only ever raises the value, so MaxLength holds the largest length offered so
        /// far. Setting 12 and then 5 leaves 12.
        /// </summary>
        public int MaxLength
        {
            get
            {
                return _maxLength;
            }
            set
            {
                if (value > _maxLength)
                {
                    _maxLength = value;
                }
            }
        }

        public void AddProperty(ParameterInfo c,bool isReadOnly, bool isExpandable)
        {
            // The type-name match wins first, so a DirectoryInfo or FileInfo parameter never gets
            // the DSN or SQL list editor, whatever its ParamType.
            switch (c.SystemDataType().ToString())
            {
                case "System.IO.DirectoryInfo":
                    {
                        propertyCollection.Add(new DirectoryBrowserProperty(c, isReadOnly, isExpandable));
                        break;
                    }
                case "System.IO.FileInfo":
                    {
                        propertyCollection.Add(new FileBrowseProperty(c, isReadOnly, isExpandable));
                        break;
                    }
                default:
                    {
                        if (c.ParamType == enumParamDataTypes.param_DSNEntry)
                        {
                            propertyCollection.Add(new DSNDropDownListProperty(c, isReadOnly, isExpandable));
                        }
                        else if (c.ParamType == enumParamDataTypes.param_SQLSelectList)
                        {
                            propertyCollection.Add(new SQLSelectList(c, isReadOnly, isExpandable));
                        }
                        else
                        {
                            propertyCollection.Add(new DynamicProperty(c, isReadOnly, isExpandable));
                        }
                        break;
                    }
            }
            // When a property is added to the vector,
            // set the MaxLength value to the length of the value
            // if it is longer than the current value.
            MaxLength = c.UserFriendlyName.Length;
            // Together with the line above, this leaves the longer of the name and value text,
            // because the setter keeps the maximum. A null Value throws here, after the descriptor
            // has already been added.
            MaxLength = c.Value.ToString().Length;
        }
        public void AddProperty(PropertyDescriptor value)
        {
            propertyCollection.Add(value);
        }

        /// <summary>
        /// Works only for entries that are DynamicProperty. Directory, file, DSN, SQL list or
        /// externally added descriptors throw InvalidCastException here.
        /// </summary>
        public DynamicProperty this[int index]
        {
            get
            {
                return ((DynamicProperty)(propertyCollection[index]));
            }
        }

        public DynamicProperty this[string name]
        {
            get
            {
                // The name is the UserFriendlyName given to the descriptor. An unknown name yields
                // null rather than throwing.
                return ((DynamicProperty)(propertyCollection[name]));
            }
        }


        #region "TypeDescriptor Implementation"

        /// <summary>
        /// Get a class name for this object for PropertyGrid
        /// using TypeDescriptor.GetClassName().</summary>
        /// <returns>
        /// A <see cref="System.String">String</see>
        /// that represents the class name of this object.
        /// </returns>
        public String GetClassName()
        {
            return TypeDescriptor.GetClassName(this, true);
        }

        /// <summary>
        /// Get a collection of attributes for this object for PropertyGrid
        /// using TypeDescriptor.GetAttributes().</summary>
        /// <returns>
        /// An <see cref="System.ComponentModel.AttributeCollection">
        /// AttributeCollection</see> that contains the attributes for this object.
        /// </returns>
        public AttributeCollection GetAttributes()
        {
            return TypeDescriptor.GetAttributes(this, true);
        }

        /// <summary>
        /// Get the name for this component for PropertyGrid
        /// using TypeDescriptor.GetComponentName().</summary>
        /// <returns>
        /// A <see cref="System.String">String</see>
        /// that represents the name of this component.
        /// </returns>
        public String GetComponentName()
        {
            return TypeDescriptor.GetComponentName(this, true);
        }

        /// <summary>
        /// Get the class converter for this object for PropertyGrid
        /// using TypeDescriptor.GetConverter().</summary>
        /// <returns>
        /// A <see cref="System.ComponentModel.TypeConverter">TypeConverter
        /// </see> that is the converter for this object.
        /// </returns>
        public TypeConverter GetConverter()
        {
            return TypeDescriptor.GetConverter(this, true);
        }

        /// <summary>
        /// Get the default event for this object for PropertyGrid
		/// using TypeDescriptor.GetDefaultEvent().</summary>
        /// <returns>
        /// An <see cref="System.ComponentModel.EventDescriptor">EventDescriptor
        /// </see> that represents the default event for this object.
        /// </returns>
        public EventDescriptor GetDefaultEvent()
        {
            return TypeDescriptor.GetDefaultEvent(this, true);
        }

        /// <summary>
        /// Returns the first property of this object for PropertyGrid,
        /// or null if there are none.
        /// </summary>
        /// <returns></returns>
        public PropertyDescriptor GetDefaultProperty()
        {

            PropertyDescriptorCollection pdc = GetAllProperties();

            if (pdc.Count > 0)
            {
                return pdc[0];
            }

            return null;
        }


        /// <summary>
        /// Get an editor for this object for PropertyGrid
        /// using TypeDescriptor.GetEditor() with a UITypeEditor.</summary>
        /// <param name="editorBaseType">The base type of the editor,
        /// which is used to differentiate between multiple editors
        /// that a property supports.</param>
        /// <returns>
        /// An instance of the requested editor type, or a null reference
        /// if no editor of the requested type is supported.
        /// </returns>
        public Object GetEditor(Type editorBaseType)
        {
            return TypeDescriptor.GetEditor(this, editorBaseType, true);
        }

        /// <summary>
        /// Get the events for this instance of a component for PropertyGrid
		/// using TypeDescriptor.GetEvents().</summary>
        /// <param name="attributes">An array of
        /// <see cref="System.Attribute">Attributes</see>
        /// to use as a filter. This can be a null reference.</param>
        /// <returns>
        /// An <see cref="System.ComponentModel.EventDescriptorCollection">
        /// EventDescriptorCollection</see> that represents the events for
        /// this component instance that match the given set of attributes.
        /// </returns>
        public EventDescriptorCollection GetEvents(Attribute[] attributes)
        {
            return TypeDescriptor.GetEvents(this, attributes, true);
        }

        /// <summary>
        /// Get the events for this instance of a component for PropertyGrid
		/// using TypeDescriptor.GetEvents().</summary>
        /// <returns>
        /// An <see cref="System.ComponentModel.EventDescriptorCollection">
        /// EventDescriptorCollection</see> that represents the events for
        /// this component instance.
        /// </returns>
        public EventDescriptorCollection GetEvents()
        {
            return TypeDescriptor.GetEvents(this, true);
        }

        /// <summary>
        /// Get the properties for this instance of a component for PropertyGrid
        /// using a PropertyDescriptorCollection without filters</summary>
        /// <param name="attributes">An array of
        /// <see cref="System.Attribute">Attributes</see> to use as a filter.
        /// This parameter is ignored, and all properties are returned.
        /// </param>
        /// <returns>
        /// A <see cref="System.ComponentModel.PropertyDescriptorCollection">
        /// PropertyDescriptorCollection</see> with the properties that are
        /// exposed for this component.
        /// </returns>
        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
        {

            return GetAllProperties();

        }

        /// <summary>
        /// Get the properties for this instance of a component for PropertyGrid
        /// using a PropertyDescriptorCollection without filters</summary>
        /// <returns>
        /// A <see cref="System.ComponentModel.PropertyDescriptorCollection">
        /// PropertyDescriptorCollection</see> with the properties that are
        /// exposed for this component.
        /// </returns>
        public PropertyDescriptorCollection GetProperties()
        {
            return GetAllProperties();
        }

        /// <summary>
        /// Returns the owner of the specified property</summary>
        /// <param name="pd">Property whose owner will be returned</param>
        /// <returns>Owner of the specified property. Here, this object</returns>
        public Object GetPropertyOwner(PropertyDescriptor pd)
        {
            return this;
        }


        private PropertyDescriptorCollection GetAllProperties()
        {
            // Returns the live collection, not a copy, so anything added later appears in the grid
            // on its next refresh.
            return propertyCollection;
        }

        #endregion "TypeDescriptor Implementation"
    }

    /// <summary>
    /// Binds one grid row to a backing object in m_RefParentObject. That object is either a
    /// ParameterInfo, another descriptor, or a plain value. The propValue field is written but
    /// never read back; every read goes to the backing object.
    /// </summary>
    public abstract class CustomProperty : PropertyDescriptor
    {
        string propName;
        object propValue;
        string propDescription;
        string propCategory;
        System.Type propType;
        bool _isReadOnly;
        bool isExpandable;
        protected object m_RefParentObject=null;

        public CustomProperty(string pName, object pValue, string pDesc, string pCat, System.Type pType, bool ireadOnly, bool expandable, Attribute[] attrs)
            : base(pName, attrs)
        {
            propName = pName;
            propValue = pValue;
            propDescription = pDesc;
            propCategory = pCat;
            propType = pType;
            _isReadOnly = ireadOnly;
            isExpandable = expandable;
        }

        [Browsable(false)]
        public override System.Type ComponentType
        {
            get
            {
                return null;
            }
        }

        [Browsable(false)]
        public override string Category
        {
            get
            {
                return propCategory;
            }
        }

        [Browsable(false)]
        public override bool IsReadOnly
        {
            get
            {
                return _isReadOnly;
            }
        }

        [Browsable(false)]
        public override System.Type PropertyType
        {
            get
            {
                return propType;
            }
        }

        [Browsable(false)]
        public override bool CanResetValue(object component)
        {
            // ResetValue clears only the local copy, so after a reset the grid still reads the
            // backing object's value.
            return true;
        }

        [Browsable(false)]
        public override object GetValue(object component)
        {
            // Read order: a ParameterInfo's Value, then the wrapped descriptor evaluated on the
            // same component, otherwise the backing object itself.
            if (m_RefParentObject is ParameterInfo)
            {
                return (m_RefParentObject as ParameterInfo).Value;
            }
            else if (m_RefParentObject is PropertyDescriptor)
            {
                return (m_RefParentObject as PropertyDescriptor).GetValue(component);
            }
            else
            {
                return m_RefParentObject;
            }
        }

        [Browsable(false)]
        public override void SetValue(object component, object value)
        {
            propValue = value;
            // A null value is never passed to the backing object, so clearing a row changes only
            // the local copy.
            if (m_RefParentObject != null && value != null)
            {
                // ParameterInfo keeps text, so the value is stored through ToString. It is also
                // marked dirty so that changed parameters can be told apart.
                if (m_RefParentObject is ParameterInfo)
                {
                    (m_RefParentObject as ParameterInfo).Value = value.ToString();
                    (m_RefParentObject as ParameterInfo).IsDirty = true;
                }
                else if (m_RefParentObject is PropertyDescriptor)
                {
                    (m_RefParentObject as PropertyDescriptor).SetValue(component, value);
                }
                else
                {
                    // For a plain backing value the new value replaces it, which is what GetValue
                    // returns from then on.
                    m_RefParentObject = value;
                }
            }
            
        }

        [Browsable(false)]
        public override void ResetValue(object component)
        {
            propValue = null;
        }

        // Indicates whether the value of this property needs to be persisted. In other
        // words, it indicates whether the state of the property is distinguishable from
        // its default state.
        [Browsable(false)]
        public override bool ShouldSerializeValue(object component)
        {
            // Because this always returns false, the grid never draws a value in bold as changed
            // from its default.
            return false;
        }

        [Browsable(false)]
        public override string Description
        {
            get
            {
                return propDescription;
            }
        }

        /// <summary>
        /// Replacing this object redirects every later read and write of the row.
        /// </summary>
        [Browsable(false)]
        public object CParamInfo
        {
            get
            {
                return m_RefParentObject;
            }
            set
            {
                m_RefParentObject = value;
            }
        }
    }
   

    #region "Custom Properties"
    /// <summary>
    /// Grid row that opens a folder picker for a DirectoryInfo parameter.
    /// </summary>
    public class DirectoryBrowserProperty : CustomProperty
    {
        // The constructor for this class creates a new Browsable CustomProperty that 
        // overrides the Editor, Descriptions, Value, Category name
        public DirectoryBrowserProperty(ParameterInfo c, bool ireadOnly, bool expandable) :
            base(c.UserFriendlyName, c.Value,
            c.Description, // Property for window to use for the description pane of the property grid.
            c.SectionName,  // Category for the property grid to use to list this property.
            c.SystemDataType(),  // The Dynamic Type of the Variable
            ireadOnly,
            expandable,

            new Attribute[]   // Use the Editor Attribute for this property
                {
                    new EditorAttribute(typeof(UIFolderNameEditor), typeof(UITypeEditor)),
                    new System.ComponentModel.TypeConverterAttribute( typeof(System.ComponentModel.ExpandableObjectConverter))})
        {

            m_RefParentObject = c;
        }
        public override string ToString()
        {
            // Shows the backing object's text. This throws if CParamInfo has been set to null.
            return m_RefParentObject.ToString();
        }
    }


    /// <summary>
    /// Grid row that opens a file picker for a FileInfo parameter.
    /// </summary>
    public class FileBrowseProperty : CustomProperty
    {
        // The constructor for this class creates a new Browsable CustomProperty that 
        // overrides the Editor, Descriptions, Value, Category name
        public FileBrowseProperty(ParameterInfo c, bool ireadOnly, bool expandable) :
            base(c.UserFriendlyName, c.Value,
            c.Description, // Property for window to use for the description pane of the property grid.
            c.SectionName,  // Category for the property grid to use to list this property.
            c.SystemDataType(),  // The Dynamic Type of the Variable
            ireadOnly,
            expandable,
            new Attribute[]   // Use the Editor Attribute for this property
                {
                    new EditorAttribute(typeof(UIFilenameEditor), typeof(UITypeEditor)),
                    new System.ComponentModel.TypeConverterAttribute( typeof(System.ComponentModel.ExpandableObjectConverter))})
        {

            m_RefParentObject = c;
        }
        public override string ToString()
        {
            return m_RefParentObject.ToString();
        }
    }

    /// <summary>
    /// Grid row whose drop-down lists ODBC data source names, chosen for param_DSNEntry.
    /// </summary>
    public class DSNDropDownListProperty : CustomProperty
    {
        public DSNDropDownListProperty(ParameterInfo c, bool ireadOnly, bool expandable) :
            base(c.UserFriendlyName, c.Value,
            c.Description, // Property for window to use for the description pane of the property grid.
            c.SectionName,  // Category for the property grid to use to list this property.
            c.SystemDataType(),  // The Dynamic Type of the Variable
            ireadOnly,
            expandable,
            new Attribute[]   // Use the Editor Attribute for this property
                {
                    new EditorAttribute(typeof(SelectDSNEditor), typeof(UITypeEditor)),
                      new System.ComponentModel.TypeConverterAttribute( typeof(System.ComponentModel.ExpandableObjectConverter))}) 
        {

            m_RefParentObject = c;
        }
    }


    // This class stores the properties and attributes for a dynamic property...
    public class DynamicProperty : CustomProperty
    {
        // The constructor for this class creates a new Browsable CustomProperty that overrides
        // the Editor, Descriptions, Value, Category name
        public DynamicProperty(ParameterInfo c, bool ireadOnly, bool expandable) :
            base(c.UserFriendlyName, c.Value,
            c.Description, // Property for window to use for the description pane of the property grid.
            c.SectionName,  // Category for the property grid to use to list this property.
            c.SystemDataType(),  // The Dynamic Type of the Variable
            ireadOnly,
            expandable,
            new Attribute[0])
        {

            m_RefParentObject = c;
        }
    }

    /// <summary>
    /// Grid row edited through UISQLSelectFromListEditor, chosen for param_SQLSelectList.
    /// </summary>
    public class SQLSelectList : CustomProperty
    {
        // The constructor for this class creates a new Browsable CustomProperty that 
        // overrides the Editor, Descriptions, Value, Category name
        public SQLSelectList(ParameterInfo c, bool ireadOnly, bool expandable) :
            base(c.UserFriendlyName, c.Value,
            c.Description, // Property for window to use for the description pane of the property grid.
            c.SectionName,  // Category for the property grid to use to list this property.
            c.SystemDataType(),  // The Dynamic Type of the Variable
            ireadOnly,
            expandable,
            new Attribute[]   // Use the Editor Attribute for this property
                {
                    new EditorAttribute(typeof(UISQLSelectFromListEditor), typeof(UITypeEditor)),
                      new System.ComponentModel.TypeConverterAttribute( typeof(System.ComponentModel.ExpandableObjectConverter))})
        {

            m_RefParentObject = c;
        }
    }

    /// <summary>
    /// The ParameterInfo overload of AddProperty never creates this type, so it is added through
    /// the PropertyDescriptor overload.
    /// </summary>
    public class SelectPracticeListProperty : CustomProperty
    {
        // The constructor for this class creates a new Browsable CustomProperty that 
        // overrides the Editor, Descriptions, Value, Category name
        public SelectPracticeListProperty(ParameterInfo c, bool ireadOnly, bool expandable) :
            base(c.UserFriendlyName, c.Value,
            c.Description, // Property for window to use for the description pane of the property grid.
            c.SectionName,  // Category for the property grid to use to list this property.
            c.SystemDataType(),  // The Dynamic Type of the Variable
            ireadOnly,
            expandable,
            new Attribute[]   // Use the Editor Attribute for this property
                {
                    new EditorAttribute(typeof(UISQLSelectPracticeEditor), typeof(UITypeEditor)),
                      new System.ComponentModel.TypeConverterAttribute( typeof(System.ComponentModel.ExpandableObjectConverter))})
        {

            m_RefParentObject = c;
        }
    }

    #endregion
    #region "UITypeEditors"

    public class UISQLSelectPracticeEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            // The dialog button appears only when the grid has an object to edit; otherwise the
            // value is not editable here.
            if ((context != null) && (context.Instance != null))
            {
                return UITypeEditorEditStyle.Modal;
            }
            return UITypeEditorEditStyle.None;
        }
        [RefreshProperties(RefreshProperties.All)]
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            if (context == null || provider == null || context.Instance == null)
            {
                // With no context or provider, the base editor hands the value back unchanged.
                return base.EditValue(provider, value);
            }
            // The edited object must be a QueueProcessorConfigBase, because the cast through as
            // gives null for any other type and reading DSNEntry then throws.
            using (frmSelectPractices form1 = new frmSelectPractices((context.Instance as QueueProcessorConfigBase).DSNEntry,context.Instance as iQueueProcessorConfig))
            {
                form1.ShowDialog();
                // A cancelled dialog returns the value that was passed in, unchanged.
                if (form1.CancelFlag == false)
                {
                    if (form1.AllSelected)
                    {
                        // This fixed text stands for every practice in place of a list of names.
                        value = "All Practices";
                    }
                    else
                    {
                        // i counts the names written so far, so the separator goes only between
                        // names. For example, three picks give "A, B, C", and no picks give an
                        // empty string.
                        int i = 0;
                        StringBuilder s = new StringBuilder();
                        foreach (GaldaRelPractice p in form1.Practices)
                        {
                            if (p.IsSelected)
                            {
                                if (i != 0)
                                {
                                    s.Append(", ");
                                }
                                s.Append(p.Name);
                                i++;
                            }
                        }
                        value = s.ToString();
                    }
                }
            }
            return value;
        }

    }

    // Define an object editor for the properties.
    public class SelectDSNEditor : UITypeEditor
    {

        /// <summary>
        /// One list box and one data-source dictionary live for the life of the editor. The list is
        /// cleared and refilled with DSN names on every edit.
        /// </summary>
        private IWindowsFormsEditorService edSvc = null;
        private ListBox Box1 = new ListBox();

        private OdbcDataSourceDictionary od = new OdbcDataSourceDictionary();

        public SelectDSNEditor()
        {
            Box1.BorderStyle = BorderStyle.None;
            Box1.Click += new EventHandler(Box1_Click);
        }

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        [RefreshProperties(RefreshProperties.All)]
        public override object EditValue(ITypeDescriptorContext context,
            IServiceProvider provider, object value)
        {
            Box1.Items.Clear();

            foreach (OdbcDataSource o in od.Values)
            {
                Box1.Items.Add(o.Dsn);
            }

            // PreferredHeight fits all items, so the drop-down shows the whole list without its
            // own scroll bar.
            Box1.Height = Box1.PreferredHeight;
            edSvc = (IWindowsFormsEditorService)
                provider.GetService(typeof(IWindowsFormsEditorService));
            if (edSvc != null)
            {
                // DropDownControl blocks until the drop-down closes. Whatever is selected at that
                // moment is returned, including null when nothing is.
                edSvc.DropDownControl(Box1);
                return Box1.SelectedItem;
            }
            // Without an editor service, for example outside a grid, the value comes back
            // unchanged.
            return value;
        }

        /// <summary>
        /// Closing on the first click makes a single click both pick and commit the entry.
        /// </summary>
        void Box1_Click(object sender, EventArgs e)
        {
            edSvc.CloseDropDown();
        }
    }
    #endregion


    #region "TypeConverterAttributes"

    #region "Save File Dialogs"
    [AttributeUsage(AttributeTargets.Property)]
    class FileDialogFilterAttribute : Attribute
    {
        private string _filter;
        public string Filter { get { return _filter; } }
        public FileDialogFilterAttribute(string filter)
        {
            _filter = filter;
        }
    }
    [AttributeUsage(AttributeTargets.Property)]
    class SaveFileAttribute : Attribute
    {
        public SaveFileAttribute()
        { }
    }
    #endregion
    #endregion  
}
