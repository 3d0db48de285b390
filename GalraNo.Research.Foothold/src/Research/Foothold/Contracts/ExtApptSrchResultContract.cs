/*
 * Extends the search-result wrapper with a patient count, and sends the results, the count and the
 * error message as private-field data members. The success constructor takes the results and the
 * count, while the error constructor sets the count to 0 and the results to null.
 */
using System;
using GalraNo.NextMD.Contracts;

namespace GalraNo.Research.Foothold.Contracts
{
  [System.Runtime.Serialization.DataContractAttribute( )]
  public class ExtApptSrchResultContract
  {
    [System.Runtime.Serialization.DataMemberAttribute()]
	private AppointmentSearchResult[] m_Data;
    [System.Runtime.Serialization.DataMemberAttribute()]
    private int m_PatientCount;
    [System.Runtime.Serialization.DataMemberAttribute()]
    private String m_ErrorMessage;
    
	public ExtApptSrchResultContract( )
	{
		m_Data = null;
        m_PatientCount = 0;
        m_ErrorMessage = null;
	}

    /// <summary>
    /// Neither argument is checked: iPatCount is stored as given, even if it is negative or differs
    /// from data.Length, and the array is kept by reference.
    /// </summary>
    public ExtApptSrchResultContract(AppointmentSearchResult[] data, int iPatCount)
	{			
		m_Data = data;
        m_PatientCount = iPatCount;
        m_ErrorMessage = null;
	}

    public ExtApptSrchResultContract(String errorMessage)
    {
        m_Data = null;
        m_PatientCount = 0;
        m_ErrorMessage = errorMessage;
    }

    public AppointmentSearchResult[] Data
    {
        get { return m_Data;}
        set { m_Data = value;}
	}

    public int PatientCount
    {
        get { return m_PatientCount; }
        set { m_PatientCount = value; }
    }

    public String ErrorMessage
    {
        get { return m_ErrorMessage; }
        set { m_ErrorMessage = value; }
    }
  }
}
