/*
 * Holds one vaccine's name, codes, person and creating user as plain get/set properties with no
 * other logic.
 */
namespace GalraNo.EMR.Dialogs.Popups {
	public class Vaccine {
		#region Fields (5) 
		private string m_name;

		/// <summary>
		/// Starts at -1, and CreatedBy at int.MinValue, and each is returned unchanged until set.
		/// Nothing here checks their range.
		/// </summary>
		private int m_cvxCode = -1;

		private string m_cpt4Code;

		private System.Guid m_personID = System.Guid.Empty;

		private int m_createdBy = int.MinValue;
		#endregion Fields 

		#region Constructors
		public Vaccine() {
		}
		#endregion Constructors

		#region Properties (5) 

		public string Name {
			get { return m_name; }
			set { m_name = value; }
		}

		public int CVXCode {
			get { return m_cvxCode; }
			set { m_cvxCode = value; }
		}

		public string CPT4Code {
			get { return m_cpt4Code; }
			set { m_cpt4Code = value; }
		}

		public System.Guid PersonId {
			get { return m_personID; }
			set { m_personID = value; }
		}

		public int CreatedBy {
			get { return m_createdBy; }
			set { m_createdBy = value; }
		}
		#endregion Properties 
	}
}
