/*
 * Converts a CodeBo to a CodeDto, so Description becomes DisplayName.
 */
#region Namespaces

using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class CodeBoToCodeDtoMapper : IMapper<CodeBo, CodeDto>
    {
        #region IMapper<CodeBo,CodeDto> Members

        public CodeDto Map(CodeBo source)
        {
            // A null source yields null, not an empty CodeDto.
            if (source == null)
            {
                return null;
            }

            return new CodeDto
            {
                Code = source.Code,
                DisplayName = source.Description
            };
        }

        #endregion
    }
}
