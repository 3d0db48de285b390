namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Interfaces.Common;

    /// <summary>
    /// Maps a GalraNo Coding System Code to a Code Dto
    /// </summary>
    public class CodingSystemCodeToCodeDtoMapper : IMapper<CodingSystemCode, CodeDto>
    {
        /// <summary>
        /// Maps the specified source.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns>The Coding Scheme Map.</returns>
        public CodeDto Map(CodingSystemCode source)
        {
            var entity = new CodeDto
                             {
                                 Code = source.Code, 
                                 DisplayName = source.DisplayName, 
                                 CodingScheme = source.CodingSystem.Name 
                             };

            return entity;
        }
    }
}
