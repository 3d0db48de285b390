/*
 * Copies the id, classification scheme, classified object and node representation of an
 * XdsClassificationInfo into a new ebXML ClassificationType; no other member of the result is set
 * here.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    internal class XdsClassificationMapper :
        IMapper<XdsClassificationInfo, ClassificationType>
    {
        #region IMapper Members

        /// <summary>
        /// There is no null check, so a null argument fails with NullReferenceException when its
        /// first property is read.
        /// </summary>
        public ClassificationType Map(XdsClassificationInfo classificationInfo)
        {
            return new ClassificationType
                       {
                           id = classificationInfo.Id,
                           classificationScheme = classificationInfo.ClassificationScheme,
                           classifiedObject = classificationInfo.ClassifiedObject,
                           nodeRepresentation = classificationInfo.NodeRepresentation
                       };
        }

        #endregion
    }
}
