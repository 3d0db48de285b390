using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// QuestionCategory class contains a question category
	/// </summary>
	[Serializable]
	public class QuestionCategory
	{
		/// <summary>
		/// Fields start at 0 or empty until the setters run.
		/// </summary>
		private int    m_id = 0;
		private string m_text = "";
		private int m_outlineLevel = 0;
		/// <summary>
		/// Unlike the other fields, the threshold has a public setter and can be changed outside
		/// the assembly.
		/// </summary>
		private int m_threshold = 0;
	
		/// <summary>
		/// Constructor
		/// </summary>
		internal QuestionCategory()
		{}

		/// <summary>
		/// Helper method to store the id from the database.
		/// </summary>
		/// <param name="id">category id</param>
		internal void SetId( int id )
		{
			m_id = id;
		}

		/// <summary>
		/// Helper method to store the outline level. 
		/// </summary>
		/// <param name="level">the outline level</param>
		internal void SetOutlineLevel( int level )
		{ 
			// Lower values are higher in the outline, so level 0 sits above level 1.
			m_outlineLevel = level;
		}

		/// <summary>
		/// Helper method to store the text.
		/// </summary>
		/// <param name="text">the category text</param>
		internal void SetText( string text )
		{
			m_text = text;
		}

		/// <summary>
		/// Read-only property that retrieves the id.
		/// </summary>
		public int Id
		{
			get
			{ return m_id; }
		}

		/// <summary>
		/// Read-only property that retrieves the outline level.
		/// </summary>
		/// <remarks>
		/// Top outline levels have the lowest value,
		/// lower outline levels have higher values.
		/// </remarks>
		public int OutlineLevel
		{
			get
			{ return m_outlineLevel; }
		}
		
		/// <summary>
		/// Read-only property that retrieves the text.
		/// </summary>
		public string Text
		{
			get
			{ return m_text; }
		}
		
		/// <summary>
		/// Property to access the threshold of the category.
		/// </summary>
		/// <value type="int">threshold</value>
		public int Threshold
		{
			get { return m_threshold; }
			set { m_threshold = value; }
		}


	}
}
