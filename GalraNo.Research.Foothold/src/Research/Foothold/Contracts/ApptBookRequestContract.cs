/*
 * Wraps an appointment booking request for serialization; the data member attribute sits on the
 * private field, so the field, not the Data property, is what goes on the wire.
 */
using GalraNo.NextMD.Contracts;
namespace GalraNo.Research.Foothold.Contracts
{
  [System.Runtime.Serialization.DataContractAttribute( )]
  public class ApptBookRequestContract
  {
    [System.Runtime.Serialization.DataMemberAttribute()]
	private AppointmentBookingRequest m_Data;
    
	public ApptBookRequestContract( )
	{
		m_Data = null;
	}

	public ApptBookRequestContract(AppointmentBookingRequest data)
	{			
		m_Data = data;
	}

    public AppointmentBookingRequest Data
    {
        get { return m_Data;}
        set { m_Data = value;}
	}
  }
}
