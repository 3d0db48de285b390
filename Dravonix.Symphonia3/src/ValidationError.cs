/*
 * Describes one validation problem: its message, code and severity, and where it was found, from a
 * path string down to segment, field, repetition, component and sub-component numbers. Every
 * constructor except the copy constructor funnels into commonConstruct, which assigns all twelve
 * fields. It passes -1 for any position the caller does not supply. After construction, only the
 * path can change, through SetPath.
 */
using System.Text;

using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3
{
	/// <summary >
	/// Summary description for MVValidationErrorImpl.
	/// </summary >
	internal sealed class ValidationError : IValidationError
	{
		private string m_path;
		private string m_error;
		private ErrorCode m_errorNumber;
		private int m_segNum;
		private string m_numericalPath;
		private ErrorSeverity m_errType;
		private string m_segmentID;
		private int m_segmentSequenceNumber;

		private int m_fieldPosition;
		private int m_fieldRepetition;
		private int m_componentNumber;
		private int m_subComponentNumber;

		/// <summary>
		/// Each of the four values is followed by a tab, including the last, so the result ends in
		/// a tab. The code is written as its integer value, while severity uses the enum's own
		/// string form.
		/// </summary>
		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			sb.Append(Severity).Append('\t');
			sb.Append((int) ErrorNumber).Append('\t');
			sb.Append(Error).Append('\t');
			sb.Append(Path).Append('\t');

			return sb.ToString();
		}

		public string Path
		{
			get
			{
				return m_path;
			}
		}

		public string Error
		{
			get
			{
				return m_error;
			}
		}

		public ErrorCode ErrorNumber
		{
			get
			{
				return m_errorNumber;
			}
		}

		public int SegmentNumber
		{
			get
			{
				return m_segNum;
			}
		}

		public string NumericalPath
		{
			get
			{
				return m_numericalPath;
			}
		}

		public ErrorSeverity Severity
		{
			get
			{
				return m_errType;
			}
		}

		public string SegmentID
		{
			get
			{
				return m_segmentID;
			}
		}

		public int SegmentSequenceNumber
		{
			get
			{
				return m_segmentSequenceNumber;
			}
		}

		public int FieldPosition
		{
			get
			{
				return m_fieldPosition;
			}
		}

		public int FieldRepetition
		{
			get
			{
				return m_fieldRepetition;
			}
		}

		public int ComponentNumber
		{
			get
			{
				return m_componentNumber;
			}
		}

		public int SubComponentNumber
		{
			get
			{
				return m_subComponentNumber;
			}
		}


		// No public contstruction
		internal ValidationError(ValidationError copy)
		{
			// Copies straight from the other instance's private fields, so the copy can later have
			// its path replaced by SetPath without touching the original.
			m_error = copy.m_error;
			m_errorNumber = copy.m_errorNumber;
			m_segNum = copy.m_segNum;
			m_numericalPath = copy.m_numericalPath;
			m_errType = copy.m_errType;
			m_path = copy.m_path;
			m_segmentID = copy.m_segmentID;
			m_segmentSequenceNumber = copy.m_segmentSequenceNumber;

			m_fieldPosition = copy.m_fieldPosition;
			m_fieldRepetition = copy.m_fieldRepetition;
			m_componentNumber = copy.m_componentNumber;
			m_subComponentNumber = copy.m_subComponentNumber;
		}

		/// <summary>
		/// In this path-only form, the segment number and every field-level position are -1, while
		/// the numerical path and segment ID are empty strings.
		/// </summary>
		internal ValidationError(string path, string error, ErrorCode errorNumber, ErrorSeverity errType)
		{
			commonConstruct(path, error, errorNumber, -1, "", errType, "", -1, -1, -1, -1, -1);
		}

		internal ValidationError(
			string path, string error, ErrorCode errorNumber, int segmentNumber, string numericalPath,
			ErrorSeverity errType, string segmentID, int segmentSequenceNumber)
		{
			commonConstruct(
				path, error, errorNumber, segmentNumber, numericalPath, errType, segmentID,
				segmentSequenceNumber, -1, -1, -1, -1);
		}

		/// <summary>
		/// When a field position is given, the repetition is set to 1; when fieldPosition is -1,
		/// the repetition is -1 as well. For example, fieldPosition 3 yields position 3 and
		/// repetition 1, with component and sub-component both -1.
		/// </summary>
		internal ValidationError(
			string path, string error, ErrorCode errorNumber, int segmentNumber, string numericalPath,
			ErrorSeverity errType, string segmentID, int segmentSequenceNumber,
			int fieldPosition)
		{
			commonConstruct(
				path, error, errorNumber, segmentNumber, numericalPath, errType, segmentID,
				segmentSequenceNumber, fieldPosition, fieldPosition != -1 ? 1 : -1, -1, -1);
		}

		/// <summary>
		/// Unlike the previous overload, the repetition is taken as passed, so a caller can record
		/// a repetition other than 1.
		/// </summary>
		internal ValidationError(
			string path, string error, ErrorCode errorNumber, int segmentNumber, string numericalPath,
			ErrorSeverity errType, string segmentID, int segmentSequenceNumber, int fieldPosition, int fieldRepetition)
		{
			commonConstruct(
				path, error, errorNumber, segmentNumber, numericalPath, errType, segmentID,
				segmentSequenceNumber, fieldPosition, fieldRepetition, -1, -1);
		}

		/// <summary>
		/// Each longer overload adds one more level of position, leaving the levels it does not
		/// take at -1.
		/// </summary>
		internal ValidationError(
			string path, string error, ErrorCode errorNumber, int segmentNumber, string numericalPath,
			ErrorSeverity errType, string segmentID, int segmentSequenceNumber,
			int fieldPosition, int fieldRepetition, int componentNumber)
		{
			commonConstruct(
				path, error, errorNumber, segmentNumber, numericalPath, errType, segmentID,
				segmentSequenceNumber, fieldPosition, fieldRepetition, componentNumber, -1);
		}


		internal ValidationError(
			string path, string error, ErrorCode errorNumber, int segmentNumber, string numericalPath,
			ErrorSeverity errType, string segmentID, int segmentSequenceNumber,
			int fieldPosition, int fieldRepetition, int componentNumber, int subcomponentNumber)
		{
			commonConstruct(
				path, error, errorNumber, segmentNumber, numericalPath, errType, segmentID,
				segmentSequenceNumber, fieldPosition, fieldRepetition, componentNumber, subcomponentNumber);
		}

		/// <summary>
		/// Takes every location value from the ErrorPosition as it reads at construction time.
		/// Later changes to that position object are not reflected here.
		/// </summary>
		internal ValidationError(ErrorPosition errorPosition, string error, ErrorCode errorNumber, ErrorSeverity errType)
		{
			commonConstruct(
				errorPosition.Path, error, errorNumber, errorPosition.SegmentNumber, errorPosition.NumericalPath,
				errType, errorPosition.SegmentID, errorPosition.SegmentSequenceNumber, errorPosition.FieldPosition,
				errorPosition.FieldRepetition, errorPosition.ComponentNumber, errorPosition.SubComponentNumber);
		}

		/// <summary>
		/// This is the single place where the non-copy constructors write fields, so a new field
		/// has to be added here, to the copy constructor and to the overloads' argument lists.
		/// </summary>
		private void commonConstruct(
			string path, string error, ErrorCode errorNumber, int segmentNumber, string numericalPath,
			ErrorSeverity errType, string segmentID, int segmentSequenceNumber,
			int fieldPosition, int fieldRepetition, int componentNumber, int subComponentNumber)
		{
			m_path = path;
			m_error = error;
			m_errorNumber = errorNumber;
			m_segNum = segmentNumber;
			m_numericalPath = numericalPath;
			m_errType = errType;
			m_segmentID = segmentID;
			m_segmentSequenceNumber = segmentSequenceNumber;
			m_fieldPosition = fieldPosition;
			m_fieldRepetition = fieldRepetition;
			m_componentNumber = componentNumber;
			m_subComponentNumber = subComponentNumber;
		}

		/// <summary>
		/// Replaces only the textual path. The numerical path, segment ID and numeric positions
		/// keep the values they had at construction and are not recomputed.
		/// </summary>
		internal void SetPath(string path)
		{
			m_path = path;
		}
	}
}
