/*
 * Carries appointment search results or an error message as a serialized contract, with the
 * private fields as the data members. Each constructor that takes an argument fills one of the two
 * and leaves the other null.
 */
using System;
using GalraNo.NextMD.Contracts;

namespace GalraNo.Research.Foothold.Contracts
{
  [System.Runtime.Serialization.DataContractAttribute( )]
  public class ApptSrchResultContract
  {
    [System.Runtime.Serialization.DataMemberAttribute()]
	private AppointmentSearchResult[] m_Data;
    [System.Runtime.Serialization.DataMemberAttribute()]
    private String m_ErrorMessage;
    
	public ApptSrchResultContract( )
	{
		m_Data = null;
        m_ErrorMessage = null;
	}

    /// <summary>
    /// The array is stored by reference, not copied, so later changes the caller makes to it show
    /// through Data.
    /// </summary>
    public ApptSrchResultContract(AppointmentSearchResult[] data)
	{			
		m_Data = data;
        m_ErrorMessage = null;
	}

    public ApptSrchResultContract(String errorMessage)
    {
        m_Data = null;
        m_ErrorMessage = errorMessage;
    }

    public AppointmentSearchResult[] Data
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
