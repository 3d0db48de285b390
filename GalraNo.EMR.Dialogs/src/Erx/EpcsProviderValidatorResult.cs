using System;
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.Erx
{
    /// <summary>
    /// Describes the result of an EPCS provider validation operation
    /// </summary>
    public class EpcsProviderValidatorResult
    {
        /// <summary>
        /// Gets the result code of the validation
        /// </summary>
        public EpcsProviderValidatorResultEnum ResultCode { get; private set; }

        /// <summary>
        /// Gets the error message indicating what caused a failure
        /// </summary>
        public String ErrorMessage
        {
            // The two messages are joined with a space, so a result with no detail ends in a
            // trailing space, and the default result gives a single space.
            get { return String.Format("{0} {1}", SimpleErrorMessage, DetailedErrorMessage); }
        }

        /// <summary>
        /// Gets the simple error message that will be displayed to the user
        /// </summary>
        public String SimpleErrorMessage { get; private set; }

        /// <summary>
        /// Gets the detailed message to supply in a details box
        /// </summary>
        public String DetailedErrorMessage { get; private set; }

        /// <summary>
        /// Never null when created through the shorter constructors, which supply an empty list.
        /// The four-argument constructor stores whatever it is passed, including null.
        /// </summary>
        public IEnumerable<IControlledSubstance> ErrorMedications { get; private set; }

        /// <summary>
        /// Default empty constructor
        /// </summary>
        public EpcsProviderValidatorResult()
            : this(EpcsProviderValidatorResultEnum.SUCCESS, String.Empty)
        {
        }

        public EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum rescode, String sSimpleMsg)
            : this(rescode, sSimpleMsg, String.Empty)
        {
        }

        public EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum rescode, String sSimpleMsg, String sDetailedMsg)
            : this(rescode, sSimpleMsg, sDetailedMsg, new List<IControlledSubstance>())
        {
        }

        public EpcsProviderValidatorResult(EpcsProviderValidatorResultEnum rescode, String sSimpleMsg, String sDetailedMsg, IEnumerable<IControlledSubstance> lstErrorMeds)
        {
            this.ResultCode = rescode;
            this.SimpleErrorMessage = sSimpleMsg;
            this.DetailedErrorMessage = sDetailedMsg;
            this.ErrorMedications = lstErrorMeds;
        }
    }
}
