namespace GalraNo.iFX.Test {
    /// <summary>
    /// Wraps user credentials required to make unit tests calls
    /// </summary>
	public class TestCredentials {
	    /// <summary>
	    /// The Login Id of the user in Database
	    /// </summary>
	    public string LoginId {
	        get; set;
	    }

	    /// <summary>
	    /// The password
	    /// </summary>
	    public string Password {
	        get; set;
	    }

	    /// <summary>
	    /// The pin Id of the user
	    /// </summary>
	    public string Pin {
	        get; set;
	    }

	    /// <summary>
	    /// Passed as the enterprise argument to both login overloads.
	    /// </summary>
	    public string EnterpriseId {
	        get; set;
	    }

	    /// <summary>
	    /// Passed as the practice argument to both login overloads; the name is used as it stands.
	    /// </summary>
	    public string Pratice {
	        get; set;
	    }
	}

}
