using System;
using System.Collections;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Question class handles managing a question.
	/// </summary>
	[Serializable]
	public class Question
	{
		int		m_Id = 0;
		string	m_questionText = "";
		/// <summary>
		/// Stays null until SetAnswers is called; AnswerCount and GetAnswer check for that,
		/// FindAnswer does not.
		/// </summary>
		ArrayList m_answers = null;
		/// <summary>
		/// Both answers start null, meaning no answer has been recorded yet.
		/// </summary>
		Answer	m_currentPatientAnswer = null;
		Answer  m_originalPatientAnswer = null;
		
		/// <summary>
		/// Constructor 
		/// </summary>
		public Question()
		{}

		/// <summary>
		/// Property that retrieves the number of answers.
		/// </summary>
		/// <value type="int">number of answers</value>
		public int AnswerCount
		{
			get { 
				int			ansCount = 0;
				// A question with no answer list set reports zero answers.
				if ( m_answers != null ) 
					ansCount = m_answers.Count;
				return ansCount;
			}
		}

		/// <summary>
		/// Property to access the current patient answer.
		/// </summary>
		/// <value type="Answer">patient answer</value>
		public Answer CurrentPatientAnswer
		{
			get { return m_currentPatientAnswer; }
			set { m_currentPatientAnswer = value; } 
		}

		/// <summary>
		/// Retrieves an answer from a 0 based index.
		/// </summary>
		/// <param name="answerIndex"> 0 based index for the answer.</param>
		/// <returns>the answer at the specified index</returns>
		public Answer GetAnswer( int answerIndex )
		{
			if ( m_answers == null )
				return null;
			// Out-of-range indexes return null instead of throwing, same as when no answers are
			// set.
			if ( ( answerIndex < 0 ) || ( answerIndex >= m_answers.Count ) )
				return null;
			return (Answer)m_answers[ answerIndex ];
		}

		/// <summary>
		/// Property for the id of the question.
		/// </summary>
		/// <value type="int">question Id</value>
		public int Id
		{
			get { return m_Id; }
		}

		/// <summary>
		/// Property to access the original patient answer.
		/// </summary>
		/// <value type="Answer">original patient answer</value>
		public Answer OriginalPatientAnswer
		{
			get { return m_originalPatientAnswer; }
			set { m_originalPatientAnswer = value; } 
		}
		
		/// <summary>
		/// Property for the body of the question.
		/// </summary>
		/// <value type="string">question</value>
		public string Text
		{
			get { return m_questionText; }
		}

		/// <summary>
		/// Helper method to store the possible answers of the question.
		/// </summary>
		/// <param name="answers">collection of answers</param>
		internal void SetAnswers( ArrayList answers )
		{
			// The list is stored by reference, so later changes to it by the caller show up here.
			m_answers = answers;
		}

		/// <summary>
		/// Helper method to store the question id. 
		/// </summary>
		/// <param name="questionId">the questionId</param>
		internal void SetId( int questionId )
		{ 
			m_Id = questionId;
		}

		/// <summary>
		/// Helper method to store the question.
		/// </summary>
		/// <param name="questionText">the question text</param>
		internal void SetText( string questionText )
		{
			m_questionText = questionText;
		}

		/// <summary>
		/// Finds the specified answer.
		/// </summary>
		/// <param name="answerId">id of the answer</param>
		/// <returns>the Answer otherwise null</returns>
		internal Answer FindAnswer( int answerId )
		{
			Answer	ans = null;
			// Iterating a null list throws, so SetAnswers must come first.
			foreach ( Answer a in m_answers )
			{
				// Returns the first match on duplicate ids, and null when none match.
				if ( a.Id == answerId )
				{
					ans = a;
					break;
				}
			}
			return ans;
		}
	}
}
