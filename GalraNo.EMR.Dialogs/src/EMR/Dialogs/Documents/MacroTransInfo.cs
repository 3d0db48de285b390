/*
 * Holds one Value/Result operation of a macro: a field value mapped to a result type and key, tied
 * to its macro by the macro id. MacroInfo.Validate checks instances through Validate, and
 * MacroInfo.WriteToXML writes them as TRANS_INFO elements inside the parent's MACRO element.
 */
using System;
using System.Xml;
using System.IO;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class MacroTransInfo
	{
		public MacroTransInfo()
		{
			Clear();
		}

		/// <summary>
		/// After Clear, copies the macro id and the creator and modifier user ids from the given
		/// macro. The timestamps are not copied and keep the current time set by Clear. A null
		/// mInfo throws as soon as its Id is read.
		/// </summary>
		public MacroTransInfo(MacroInfo mInfo, string fieldValue, string resultType, string resultKey)
		{
			Clear();
			_macroId = mInfo.Id;
			_fieldValue = fieldValue;
			_resultType = resultType;
			_resultKey = resultKey;
			_createdBy = mInfo.CreatedBy;
			_modifiedBy = mInfo.ModifiedBy;
		}

		public virtual void Clear()
		{
			_macroId			= string.Empty;
			_fieldValue			= string.Empty;
			_resultType			= string.Empty;
			_resultKey			= string.Empty;

			_createdBy			= 0;
			_modifiedBy			= 0;
			_createdTime		= DateTime.Now;
			_modifiedTime		= DateTime.Now; 
		}

		/// <summary>
		/// FieldValue and ResultType must be non-empty. ResultKey is required only for the
		/// "GalraNo File" and "Graphic" types, matched exactly and case-sensitively.
		/// </summary>
		public virtual void Validate()
		{
			// These Length checks expect non-null strings; Clear and the field initializers both
			// supply empty strings.
			if (_fieldValue.Length == 0)
				throw new Exception("Macro field value cannot be empty.");

			if (_resultType.Length == 0)
				throw new Exception("Macro Result Type cannot be empty.");

			if (_resultType == "GalraNo File")
			{
				if (_resultKey.Length == 0)
					throw new Exception(@"Macro Result Type of ""GalraNo File"" cannot be empty.");
			}

			if (_resultType == "Graphic")
			{
				if (_resultKey.Length == 0)
					throw new Exception(@"Macro Result Type of ""Graphic"" cannot be empty.");
			}
		}

		/// <summary>
		/// Emits one TRANS_INFO element with eight child elements, then flushes. Unlike Validate,
		/// this method is not virtual. A failure is wrapped with the original kept as the inner
		/// exception, and MacroInfo.WriteToXML wraps it once more.
		/// </summary>
		public void WriteToXML(ref XmlTextWriter xmlWriter)
		{
			try
			{
				xmlWriter.WriteStartElement("TRANS_INFO");

				xmlWriter.WriteElementString("MacroId", this.MacroId );
				xmlWriter.WriteElementString("FieldValue", this.FieldValue);
				xmlWriter.WriteElementString("ResultType", this.ResultType);
				xmlWriter.WriteElementString("ResultKey", this.ResultKey);
				xmlWriter.WriteElementString("CreatedBy", this.CreatedBy.ToString() );
				xmlWriter.WriteElementString("ModifiedBy", this.ModifiedBy.ToString() );
				// The times are formatted with DateTime.ToString(), so the text follows the
				// current culture.
				xmlWriter.WriteElementString("CreatedTime", this.CreatedTime.ToString()  );
				xmlWriter.WriteElementString("ModifiedTime", this.ModifiedTime.ToString() );

				xmlWriter.WriteEndElement();

				xmlWriter.Flush();
			}
			catch(Exception e)
			{
				throw new Exception("Fail to write trans macro XML to file.", e);
			}
		}

		/* Properties */
		public string MacroId { get { return _macroId; } set { _macroId = value; } }
		public string FieldValue { get { return _fieldValue; } set { _fieldValue = value; } }
		public string ResultType { get { return _resultType; } set { _resultType = value; } }
		public string ResultKey { get { return _resultKey; } set { _resultKey = value; } }
		public Int32 CreatedBy { get { return _createdBy; } set { _createdBy = value; } }
		public Int32 ModifiedBy { get { return _modifiedBy; } set { _modifiedBy = value; } }
		public DateTime CreatedTime { get { return _createdTime; } set { _createdTime = value; } }
		public DateTime ModifiedTime { get { return _modifiedTime; } set { _modifiedTime = value; } }

		/* Members */
		private int	_createdBy;
		private int	_modifiedBy;

		private string	_macroId			= string.Empty;
		private string	_fieldValue			= string.Empty;
		private string	_resultType			= string.Empty;
		private string	_resultKey			= string.Empty;

		private DateTime	_createdTime	= DateTime.Now;
		private DateTime	_modifiedTime	= DateTime.Now;
	}
}
