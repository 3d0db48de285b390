using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Maps a <see cref="XdsCodeBo"/> to an <see cref="SlotType1"/>[].
    /// </summary>
    public class CodeBoToSlotMapper : IMapper<XdsCodeBo, SlotType1[]>
    {
        private readonly XdsSlotBuilder xdsSlotBuilder = new XdsSlotBuilder();

        /// <summary>
        /// Transforms the specified code bo.
        /// </summary>
        /// <param name="code">The code bo.</param>
        /// <returns>Returns an array of slots (usually of no more than size 1) that have the scheme type, scheme info etc.</returns>
        public SlotType1[] Map(XdsCodeBo code)
        {
            if (code == null)
            {
                throw new ArgumentNullException("code", "A code was expected to build a coding scheme slot.");
            }

            // Always a one-element array. Nulls are exported, so a null or empty CodingScheme
            // still gives a slot with an empty value and never a null element.
            return new[] { xdsSlotBuilder.Build(XdsSlotName.CodingScheme, code.CodingScheme) };
        }
    }
}
