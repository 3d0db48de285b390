/*
 * Turns three rejection codes into readable text and can store it as one row of a rejection_info
 * table. The constructor resolves the codes through three static lookup tables that every instance
 * shares. The read-only properties expose the results, ToString formats them for display, and Save
 * writes them through the given client database connection.
 */
using System;

namespace GalraNo.LanteTo
{
	internal class LanteToRejectionInfo
	{
		public LanteToRejectionInfo(string reason_type, string desc_code, string followupactioncode)
		{
			try
			{
				// The lookups run in order. If any of them throws, the catch discards the
				// exception, and that field and every later one keep their string.Empty default.
				// The action code is therefore set only after all three lookups succeed.
				m_ReasonType = m_RejectReasons[reason_type];
				m_Description = m_RejectDescriptions[desc_code];
				
				m_SuggestedFollowUpAction = m_SuggestedFollowUpReasons[followupactioncode];
				m_SuggestedFollowUpActionCode = followupactioncode;
			}
			catch (Exception)
			{
			}
		}

		public string ReasonType
		{
			get{return m_ReasonType;}
		}
		public string Description
		{
			get{return m_Description;}
		}
		public string SuggestedFollowUpAction
		{
			get{return m_SuggestedFollowUpAction;}
		}
		public string SuggestedFollowUpActionCode
		{
			get{return m_SuggestedFollowUpActionCode;}
		}

		public override string ToString() 
		{ 
			return string.Format("Reason Type : {0}, Description : {1}, Action Code : {2}, {3}",
				m_ReasonType, m_Description, m_SuggestedFollowUpActionCode, m_SuggestedFollowUpAction);
		}

		/// <summary>
		/// Returns true both when the rejection_info table is absent, in which case nothing is
		/// written, and after the insert. ret is never changed, so a failed insert shows up only as
		/// an exception from ExecuteNonQuery. counter is stored as row_number, and the action code
		/// itself is not stored, only its description.
		/// </summary>
		public bool Save(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, int counter, string AccountID, string errLogFileName )
		{
			bool ret = true;

			if ( !cdb.DoesTableExist("rejection_info") )
				return true;
					
			System.Collections.Generic.List<GalraNo.Data.SmartParam> data_params 
				= new System.Collections.Generic.List<GalraNo.Data.SmartParam>();
		
			data_params.Add( new GalraNo.NextMD.Data.SmartParamNewId( "@rejection_id") );
			data_params.Add( new GalraNo.Data.SmartParam( "@row_number" ,  counter ) );
			data_params.Add( new GalraNo.Data.SmartParam( "@account_id" ,  AccountID ) );
			data_params.Add( new GalraNo.Data.SmartParam( "@type", ReasonType  ) );
			data_params.Add( new GalraNo.Data.SmartParam( "@description" ,  Description ) );
			data_params.Add( new GalraNo.Data.SmartParam( "@suggested_follow_up_action" ,  SuggestedFollowUpAction ) );
						
			string strSQL = "INSERT INTO rejection_info (rejection_id, row_number, account_id, type, description, suggested_follow_up_action ) VALUES \r\n\t            (@rejection_id, @row_number, @account_id, @type, @description, @suggested_follow_up_action )";
			cdb.ExecuteNonQuery( strSQL, data_params.ToArray() );

			return ret;
		}
		#region DATA

		private static SuggestedFollowUpReasons m_SuggestedFollowUpReasons = new SuggestedFollowUpReasons();
		private static RejectDescriptions m_RejectDescriptions = new RejectDescriptions();
		private static RejectReasons m_RejectReasons = new RejectReasons();
		
		private string m_ReasonType = string.Empty;
		private string m_Description = string.Empty;
		private string m_SuggestedFollowUpAction = string.Empty;
		private string m_SuggestedFollowUpActionCode = string.Empty;

		#endregion
	}
}
