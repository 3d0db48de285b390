using System;
using System.Linq;
using System.Xml.Linq;
using System.Xml.Serialization;
using GalraNo.GaldaRel.Templates;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// A patient's answers to an online template (the class stands in PortalHandlerObjects.cs; its Data is the
    /// stored text, which the message handlers pass on; the screens read the answers by table and field
    /// through DataTables).
    /// </summary>
    public partial class GaldaRelPatientTemplateData : GalraNo.GaldaRel.Core.NGWebRowObject
    {
        [NonSerialized]
        private TemplateDataTables m_DataTables;
        private string m_DataTablesSource;

        public GaldaRelPatientTemplateData(System.Data.IDataReader reader)
            : base(reader)
        { }

        /// <summary>When the answers were imported into the chart, or rejected.</summary>
        [XmlIgnore]
        public DateTime? ImportDate { get; set; }

        /// <summary>
        /// The answers of Data by table and field: the text is XML, each element that holds only text is a
        /// field of the table its parent element names. Read once for the text Data holds; values set here
        /// stay until Data changes.
        /// </summary>
        [XmlIgnore]
        public TemplateDataTables DataTables
        {
            get
            {
                if (m_DataTables == null || !string.Equals(m_DataTablesSource, Data, StringComparison.Ordinal))
                {
                    m_DataTables = new TemplateDataTables();
                    m_DataTablesSource = Data;
                    if (!string.IsNullOrEmpty(Data))
                    {
                        foreach (XElement field in XElement.Parse(Data).DescendantsAndSelf().Where(e => !e.HasElements && e.Parent != null))
                            m_DataTables[field.Parent.Name.LocalName].Fields[field.Name.LocalName] = new TemplateDataValue { Value = field.Value };
                    }
                }
                return m_DataTables;
            }
        }
    }
}
