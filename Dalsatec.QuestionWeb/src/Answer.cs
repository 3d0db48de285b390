using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Answer class contains an answer to a particular question.
	/// </summary>
	[Serializable]
	public class Answer		
	{
		/// <summary>
		/// Ids come from the database; a new Answer keeps 0 until SetId is called, and SkipAnswer
		/// uses -2.
		/// </summary>
		private int m_id = 0;
		/// <summary>
		/// Starts empty rather than null, so Text can be read before SetText without a null check.
		/// </summary>
		private string m_answerText = "";

				
		/// <summary>
		/// Constructor
		/// </summary>
		public Answer()
		{}

		/// <summary>
		/// Helper method to store the id from the database.
		/// </summary>
		/// <param name="id">answer id</param>
		internal void SetId( int id )
		{
			m_id = id;
		}

		/// <summary>
		/// Helper method to store the answer from the database.
		/// </summary>
		/// <param name="answerText">answer text</param>
		internal void SetText( string answerText )
		{
			m_answerText = answerText;
		}

		/// <summary>
		/// Predefined answer used to mark an unknown answer.
		/// </summary>
		/// <returns>predefined answer</returns>
		public static Answer SkipAnswer()
		{
			Answer a = new Answer();
			// The id -2 marks the skip answer; its text stays empty.
			a.SetId( -2 );	
			return a;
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
		/// Read-only property that retrieves the answer text.
		/// </summary>
		public string Text
		{
			get
			{ return m_answerText; }
		}
				
	}
}
