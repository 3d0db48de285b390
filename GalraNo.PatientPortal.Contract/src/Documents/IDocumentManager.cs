/*
 * WCF document operations: the same delete and reads as IDocumentDataAccess, plus two posts that
 * take an ExportDocument. The validity checks of the data-access contract are not exposed.
 */
using System;
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.Documents
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IDocumentManager : IService
	{
		[OperationContract] bool DeleteDocument(string docId);
		[OperationContract] Document GetDocument(Guid documentId);
		[OperationContract] Document[] GetDocumentsByPracticePerson(Guid personId, Guid practiceId);
		[OperationContract] bool PostDocument(ExportDocument document);
		[OperationContract] bool PostPhrDocument(ExportDocument document);
	}
}
