using System.Collections.Generic;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Values is always set to a list by the constructors, whatever overload is used.
    /// </summary>
    public class XdsParameter
    {
        public XdsParameter(XdsDocumentEntryParameterName parameterName, string value)
            : this(parameterName, value, false)
        {
        }

        /// <summary>
        /// The caller's list is stored as is, not copied, so later changes to it show through
        /// Values.
        /// </summary>
        public XdsParameter(XdsDocumentEntryParameterName parameterName,
                            List<string> values)
            : this(parameterName, values, true, false)
        {
        }

        /// <summary>
        /// A null int goes on as a null string, the same path as a missing string value. The
        /// parameter is flagged as a number and as single-valued.
        /// </summary>
        public XdsParameter(XdsDocumentEntryParameterName parameterName, int? value)
            : this(parameterName, value.HasValue ? value.Value.ToString() : null, true)
        {
        }

        /// <summary>
        /// A single string goes through AsListOrEmpty so that Values is a list, with
        /// IsMultipleValueSet false.
        /// </summary>
        private XdsParameter(XdsDocumentEntryParameterName parameterName,
                             string value, bool isValueANumber)
            : this(parameterName, value.AsListOrEmpty(), false, isValueANumber)
        {
        }

        private XdsParameter(XdsDocumentEntryParameterName parameterName,
                                  List<string> values,
                                  bool isAMultipleValueSet,
                                  bool isValueANumber)
        {
            ParameterName = parameterName;
            Values = values;
            IsMultipleValueSet = isAMultipleValueSet;
            IsValueANumber = isValueANumber;
        }

        public XdsDocumentEntryParameterName ParameterName { get; set; }

        public List<string> Values { get; set; }

        public bool IsMultipleValueSet { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the parameter value (<see cref="Values"/>) is a number.
        /// </summary>
        /// <value>
        /// <c>true</c> if the value is a number; otherwise, <c>false</c>.
        /// </value>
        public bool IsValueANumber { get; set; }

        /// <summary>
        /// For convenience, gets a value indicating whether the fact that there is no value assigned to the parameter
        /// can be detected by client code.
        /// <para>
        /// Instead of calling <see cref="IsMultipleValueSet"/> to determine whether it contains a value, this convenience
        /// property can be called directly.
        /// </para>
        /// </summary>
        /// <value>
        /// <c>true</c> if this parameter has no values; otherwise, <c>false</c>.
        /// </value>
        public bool IsNullOrEmpty
        {
            get
            {
                // Depends only on Values, not on IsMultipleValueSet, so an empty list from any
                // constructor reads as having no value.
                return Values.IsNullOrEmpty();
            }
        }
    }
}
