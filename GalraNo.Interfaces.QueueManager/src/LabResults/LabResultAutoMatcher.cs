/*
 * Decides whether a lab result's patient matches the patient on file for an order number.
 * AutoMatch loads the configured criteria sets and the order's demographics from the two
 * repositories, then tries each set in turn through Match, which requires every field named in the
 * set to agree. The result carries the 1-based position of the first matching set together with
 * the order's patient. When nothing matches, it carries an empty string and blank demographics.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.LabResultsEntry.Contracts;
using GalraNo.Interfaces.QueueManager.Contracts.LabResults;

namespace GalraNo.Interfaces.QueueManager.LabResults
{
	public class LabResultAutoMatcher : ILabResultsAutoMatcher
	{
        public LabResultAutoMatcher(ILabRepository repository, IAutoMatchCriteriaRepository criteriaRepository)
		{
            if (repository == null)
            {
                throw new ArgumentNullException("LabRepository");
            }

			if (criteriaRepository == null)
			{
				throw new ArgumentNullException("AutoMatchCriteriaRepository");
			}

            LabRepository = repository;
			CriteriaRepository = criteriaRepository;
		}

        private ILabRepository LabRepository { get; set; }
		private IAutoMatchCriteriaRepository CriteriaRepository { get; set; }

		public AutoMatchResult AutoMatch(string orderNumber, Demographics labResultPatientToMatch)
		{
			var autoMatchCriteria = this.CriteriaRepository.GetAutoMatchCriteriaPreferences();

            var orderPatient = this.LabRepository.GetPatientDemographicsForOrderNumber(orderNumber);
            // With no patient on file for the order, no criteria are tried and the empty result is
            // returned.
            if (orderPatient == null)
                return new AutoMatchResult(string.Empty, new Demographics());

			// Counts criteria sets from 1 in step with the loop, so if the first two sets fail and
			// the third matches, the result code is "3".
			var autoMatchResult = 1;
			AutoMatchResult result = null;
			foreach (AutoMatchCriteria autoMatch in autoMatchCriteria)
			{
				bool match = this.Match(autoMatch, orderPatient, labResultPatientToMatch);
				if (match)
				{
					result = new AutoMatchResult(autoMatchResult.ToString(), orderPatient);
					break;
				}

				autoMatchResult++;
			}

			if (result == null)
				return new AutoMatchResult(string.Empty, new Demographics());

			return result;
		}

		private bool Match(AutoMatchCriteria autoMatchCriteria, Demographics orderPatient, Demographics labResultPatient)
		{
			// A set that names no criterion passes every check below and so matches any pair of
			// patients.
			if (autoMatchCriteria.Contains(AutoMatchCriteria.AutoMatchCriterionTypes.MatchPerson))
			{
				if (labResultPatient.PersonNumber != orderPatient.PersonNumber)
					return false;
			}

			if (autoMatchCriteria.Contains(AutoMatchCriteria.AutoMatchCriterionTypes.MatchSSN))
			{
				if (labResultPatient.SSN != orderPatient.SSN)
					return false;
			}

			if (autoMatchCriteria.Contains(AutoMatchCriteria.AutoMatchCriterionTypes.MatchDOB))
			{
				if (labResultPatient.DOB != orderPatient.DOB)
					return false;
			}

			if (autoMatchCriteria.Contains(AutoMatchCriteria.AutoMatchCriterionTypes.MatchName))
			{
				// Names compare case-insensitively by lowercasing both sides, while the other
				// fields must match exactly.
				if (labResultPatient.LastName.ToLower() != orderPatient.LastName.ToLower() ||
				    labResultPatient.MiddleName.ToLower() != orderPatient.MiddleName.ToLower() ||
				    labResultPatient.FirstName.ToLower() != orderPatient.FirstName.ToLower())
					return false;
			}

			if (autoMatchCriteria.Contains(AutoMatchCriteria.AutoMatchCriterionTypes.MatchPhone))
			{
				if (labResultPatient.ContactInfo.Home.Number != orderPatient.ContactInfo.Home.Number)
					return false;
			}

			return true;
		}
	}
}
