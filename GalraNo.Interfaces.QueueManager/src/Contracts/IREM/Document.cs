/*
 * Describes an attached document with its content and an ordered list of categories, and compares
 * two documents by position and by their category lists.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
	public class Document
	{
		public Document()
		{
			this.Description = string.Empty;
			this.Source = string.Empty;
			this.Categories = new List<Category>();
			this.Index = 0;
			this.ContentType = string.Empty;
			this.Content = string.Empty;
		}

		public string Description { get; set; }
		public string Source { get; set; }
		public List<Category> Categories { get; set; }
		public string ContentType { get; set; }
		public string Content { get; set; }
		public int Index { get; set; }

		public string GetCaptionString()
		{
			// Index is zero-based, so Index 0 gives "Document1".
			return "Document" + (Index + 1);
		}

		/// <summary>
		/// Description, Source, ContentType and Content are not compared, so equivalence means the
		/// same Index and equivalent categories.
		/// </summary>
		public bool IsEquivalent(Document otherDocument)
		{
			if (this.GetCaptionString() != otherDocument.GetCaptionString())
				return false;

			if (this.GetWhetherCategoriesEquivalent(otherDocument.Categories) == false)
				return false;

			return true;
		}


		/// <summary>
		/// Compares categories pairwise by position, so the same Ids in a different order count as
		/// different; two empty lists are equivalent.
		/// </summary>
		private bool GetWhetherCategoriesEquivalent(List<Category> otherCategories)
		{
			if (this.Categories.Count != otherCategories.Count)
				return false;

			for (int intCategories = 0; intCategories < this.Categories.Count; intCategories++)
			{
				if (this.Categories[intCategories].IsEquivalent(otherCategories[intCategories]) == false)
					return false;
			}

			return true;
		}

	}
}
