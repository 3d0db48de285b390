/*
 * Document reads, deletion and two validity checks. DeleteDocument takes its id as a string, while
 * every other method takes a Guid.
 */
using System;
using System.ServiceModel;
namespace GalraNo.PatientPortal.Contract.Documents
{
	public interface IDocumentDataAccess 
	{
		bool DeleteDocument(string docId);
		Document GetDocument(Guid documentId);
		Document[] GetDocumentsByPracticePerson(Guid personId, Guid practiceId);
		bool ValidateSiteDocument(Guid siteId, Guid documentId);

        bool ValidateDocument(Guid documentId);
	}
}
