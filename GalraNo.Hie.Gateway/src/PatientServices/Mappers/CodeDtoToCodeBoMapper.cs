/*
 * Converts a CodeDto to a CodeBo, so DisplayName becomes Description.
 */
#region Namespaces

using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class CodeDtoToCodeBoMapper : IMapper<CodeDto, CodeBo>
    {
        #region IMapper<CodeDto,CodeBo> Members

        public CodeBo Map(CodeDto source)
        {
            // A null source yields null rather than an empty CodeBo.
            if (source == null)
            {
                return null;
            }

            return new CodeBo
            {
                Code = source.Code,
                Description = source.DisplayName
            };
        }

        #endregion
    }
}
