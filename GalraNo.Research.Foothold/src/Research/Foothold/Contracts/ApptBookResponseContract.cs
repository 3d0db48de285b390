/*
 * Wraps the outcome of a booking: a booking response on success or an error message on failure.
 * The serialized members are the private fields, which are exposed through matching properties.
 */
using System;
using GalraNo.NextMD.Contracts;
namespace GalraNo.Research.Foothold.Contracts
{
  [System.Runtime.Serialization.DataContractAttribute( )]
  public class ApptBookResponseContract
  {
    [System.Runtime.Serialization.DataMemberAttribute()]
	private AppointmentBookingResponse m_Data;
    [System.Runtime.Serialization.DataMemberAttribute()]
    private String m_ErrorMessage;
    
	public ApptBookResponseContract( )
	{
		m_Data = null;
        m_ErrorMessage = null;
	}

    public ApptBookResponseContract(AppointmentBookingResponse data)
	{			
		m_Data = data;
        m_ErrorMessage = null;
	}

    /// <summary>
    /// Builds the failure form: Data stays null, so the two cases can be told apart by which of
    /// Data and ErrorMessage is set.
    /// </summary>
    public ApptBookResponseContract(String errorMessage)
    {
        m_Data = null;
        m_ErrorMessage = errorMessage;
    }

    public AppointmentBookingResponse Data
    {
        get { return m_Data;}
        set { m_Data = value;}
	}

    public String ErrorMessage
    {
        get { return m_ErrorMessage; }
        set { m_ErrorMessage = value; }
    }
  }
}
