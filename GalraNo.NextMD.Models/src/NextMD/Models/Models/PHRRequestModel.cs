/*
 * Turns a PHR request into a stored request plus an export message, writing both through one
 * database connection and then raising ProcessRequestComplete. The parameterless overload builds
 * the request from the presenter's practice, patient and proxy ids and uses the presenter's
 * current user.
 */
using System;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.PHR;
using GalraNo.NextMD.Messages;

namespace GalraNo.NextMD.Models.Models{
	public class PHRRequestModel
	{
		private const string BRILELIX_EXPORT_MESSAGE_TYPE = "PHR_REQ";
		private IPHRRequest m_PHRPresenter;
		private OdbcDataSource m_dsnEntry;

		public event EventHandler ProcessRequestComplete;

		public PHRRequestModel(IPHRRequest presenter, OdbcDataSource dsnEntry)
		{
			m_dsnEntry = dsnEntry;
			m_PHRPresenter = presenter;
		}

		public void ProcessRequest()
		{
			 PHRRequest request = new PHRRequest(m_PHRPresenter.PracticeID, m_PHRPresenter.PatientID, m_PHRPresenter.ProxyID);
       ProcessRequest(request,m_PHRPresenter.CurrentUser);
        }
    
     public void ProcessRequest(PHRRequest request, NGWebObject currentUser)
     {
        NextMDExportMessage message=new NextMDExportMessage();

        using (ClientDatabaseConnection database 
					= new ClientDatabaseConnection(m_dsnEntry, true))   
        {
           // The id is assigned before saving, so the stored request and its serialized XML carry
           // the same id.
           if (string.IsNullOrEmpty(request.Id))
              request.Id = Guid.NewGuid().ToString();
    
             request.Save(database, currentUser);
             message.Id=Guid.NewGuid().ToString();
             message.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";             
             message.NXPracticeGUID = request.NxPracticeId;
             message.ProxyId=request.ProxyId;
             message.Type = BRILELIX_EXPORT_MESSAGE_TYPE;
   			     message.Message= SerializationUtility.ToXml(request);
  			     message.Save(database,currentUser);
     		     }
     		     // Raised with null args after the connection is disposed, and only when both
     		     // saves completed without throwing.
     		     OnProcessRequestComplete(null);
     	   }

  		protected virtual void OnProcessRequestComplete(EventArgs e) 
  		{
    		// The handler is copied to a local first, so an unsubscribe between the null check and
    		// the call cannot cause a null invocation.
    		EventHandler handler = ProcessRequestComplete;
    		if (handler != null) handler(this, e);
  		}
	}


}
