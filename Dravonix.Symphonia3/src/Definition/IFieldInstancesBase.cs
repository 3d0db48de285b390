/*
 * Declares the contract for field-instance data. addFieldInstance records, for a composite and an
 * index position (an IntList plus an int it), the flags, default value, formatter, validation
 * table, required and hidden bits, condition, advanced validation and length bounds. The get and
 * is readers take the same index arguments. Each reader returns a bool and hands its value back
 * through an out parameter.
 */
using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
    internal interface IFieldInstancesBase
    {
        bool getDefaultValue( IntList indexes, int it, out string defaultValue );
        /// <summary>
        /// Unlike its neighbours, this overload takes no index arguments.
        /// </summary>
        bool getDefaultValue( out string defaultValue );
        /// <summary>
        /// Takes an nIndex in addition to the indexes and it pair.
        /// </summary>
        bool getDefaultValue( IntList indexes, int it, int nIndex, out string defaultValue );
        bool getFormatter( IntList indexes, int it, out IFormatter formatter );
        bool getValidationTable( IntList indexes, int it, out ValidationTableDefn validationTable );
        bool getCountType( IntList indexes, int it, out Dravonix.Symphonia3.MessageComponents.InternalElement.CountingTypes countType );
        bool isRequired( IntList indexes, int it, out bool required );
        bool isRequired( IntList indexes, int it, int fldIndex, out bool required );
        bool isRequired(out bool required);
        bool isHidden( IntList indexes, int it, out bool hidden );
        bool getMinLength( IntList indexes, int it, out int minlength );
        bool getMaxLength( IntList indexes, int it, out int maxlength );
        bool getCondition( IntList indexes, int it, out BooleanExpression condition );
        bool getCondition( out BooleanExpression condition );
        bool getAdvancedValidation( IntList indexes, int it, out AdvancedValidation validation );

        /// <summary>
        /// Formatter and validation table arrive here as strings, while getFormatter and
        /// getValidationTable hand back IFormatter and ValidationTableDefn objects.
        /// </summary>
        void addFieldInstance( CompositeDefn composite,
                               IntList indexes,
                               int it,
                               FieldInstancesControl.DataFlags flags,
                               string defaultValue,
                               string formatter,
                               string validationTable,
                               bool required,
                               bool hidden,
                               BooleanExpression condition,
                               AdvancedValidation validation,
                               int minlength,
                               int maxlength
                             );
    }
}
