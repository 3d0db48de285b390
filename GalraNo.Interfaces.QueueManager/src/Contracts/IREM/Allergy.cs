/*
 * Holds one allergy record as strings that default to empty, with Index "0", and derives a display
 * caption, a completeness flag and an equivalence test from them.
 */
using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
	public class Allergy
	{
		public Allergy()
		{
			this.TypeId = string.Empty;
			this.Code = string.Empty;
			this.Desc = string.Empty;
			this.TypeDescription = string.Empty;
			this.ExternalCode = string.Empty;
			this.ExternalTypeId = string.Empty;
			this.Index = "0";
		}

		public string TypeId { get; set; }
		public string Code { get; set; }
		public string Desc { get; set; }
		public string TypeDescription { get; set; }
		public string ExternalCode { get; set; }
		public string ExternalTypeId { get; set; }
		public string Index { get; set; }

		/// <summary>
		/// Joins the non-empty parts among Desc, Code and TypeDescription, in that order, with " ,
		/// ". For example, Desc "Penicillin", an empty Code and TypeDescription "Drug" give
		/// "Penicillin , Drug"; all three empty give "".
		/// </summary>
		public string GetCaptionString()
		{
			string str = string.Empty;
			if (this.Desc != string.Empty)
				str = this.Desc;
            if (this.Code != string.Empty)
            {
                if (str != string.Empty)
                    str += " , ";
                str += this.Code;
            }

            if (this.TypeDescription != string.Empty)
            {
                if (str != string.Empty)
                    str += " , ";
                str += this.TypeDescription;
            }

			return str;
		}

		public bool IsComplete
		{
			get
			{
				return this.Code != string.Empty && this.TypeId != string.Empty;
			}
		}

		/// <summary>
		/// Equivalence covers the caption parts plus Code and TypeId; the two external fields and
		/// Index are ignored.
		/// </summary>
		public bool IsEquivalent(Allergy otherAllergy)
		{
			if (this.GetCaptionString() != otherAllergy.GetCaptionString())
				return false;

			if (this.Code != otherAllergy.Code)
				return false;

			if (this.TypeId != otherAllergy.TypeId)
				return false;

			return true;
		}
	}
}
