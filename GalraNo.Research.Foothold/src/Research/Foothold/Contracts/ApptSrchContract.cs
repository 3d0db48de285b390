/*
 * Wraps appointment search criteria for serialization; the private field is the data member, so
 * renaming it changes the wire name, while renaming the Data property does not.
 */
using GalraNo.NextMD.Contracts;

namespace GalraNo.Research.Foothold.Contracts
{
  [System.Runtime.Serialization.DataContractAttribute( )]
  public class ApptSrchContract
  {
    [System.Runtime.Serialization.DataMemberAttribute()]
	private AppointmentSearchCriteria m_Data;
    
	public ApptSrchContract( )
	{
		m_Data = null;
	}

	public ApptSrchContract(AppointmentSearchCriteria data)
	{			
		m_Data = data;
	}

    public AppointmentSearchCriteria Data
    {
        get { return m_Data;}
        set { m_Data = value;}
	}
  }
}
