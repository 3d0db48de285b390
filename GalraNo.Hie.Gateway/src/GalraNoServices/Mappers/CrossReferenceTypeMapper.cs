namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    using System;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
    using GalraNo.Interfaces.Common.CrossReferenceManager;

    /// <summary>
    /// Map from a <see cref="CodeType"/> to a <see cref="CrossReferenceType"/>.
    /// </summary>
    public class CrossReferenceTypeMapper :
        IMapper<CodeType, CrossReferenceType>
    {
        /// <summary>
        /// Maps the specified source.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns>The <see cref="CrossReferenceType"/>.</returns>
        /// <exception cref="ArgumentException">Thrown when source is not one of CodeType.</exception>
        public CrossReferenceType Map(CodeType source)
        {
            // Only these three code types have a cross reference type; any other value throws
            // instead of mapping to a default.
            switch (source)
            {
                case CodeType.Diagnosis:
                    return CrossReferenceType.Diagnosis;

                case CodeType.Medication:
                    return CrossReferenceType.Medication;

                case CodeType.Procedure:
                    return CrossReferenceType.Procedure;

                default:
                    throw new ArgumentException("The CodeType {0} is not supported.".FormatStr(source));
            }
        }
    }
}
