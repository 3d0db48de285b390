using System;
using GalraNo.GaldaRel.Templates;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// A patient's answers to an online template (the class stands in PortalHandlerObjects.cs; its Data is the
    /// stored text, which the message handlers pass on; the screens read the answers by table and field).
    /// </summary>
    public partial class GaldaRelPatientTemplateData : NGWebObject
    {
        public GaldaRelPatientTemplateData(System.Data.IDataReader reader)
            : base(reader)
        { }
    }
}
