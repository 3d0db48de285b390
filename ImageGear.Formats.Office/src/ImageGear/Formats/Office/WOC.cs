/*
 * Parses a cell reference into row and column numbers with regular expressions, keeps the
 * reference text, and can rewrite its row part.
 */
using System;
using System.Text.RegularExpressions;

namespace ImageGear.Formats.Office
{
	internal class WOC
	{
		private uint row;

		private uint column;

		private string reference = string.Empty;

		private static Regex RowRegex = new Regex(JZC.B(4349));

		private static Regex ColumnRegex = new Regex(JZC.B(4362));

		private static Regex ColumnCheckRegex = new Regex(JZC.B(4381));

		internal uint G
		{
			get
			{
				return column;
			}
		}

		internal uint H
		{
			get
			{
				return row;
			}
			set
			{
				// The matched row text is removed and the new number appended at the end, updating
				// row as well.
				Match match = RowRegex.Match(reference);
				reference = reference.Remove(match.Index, match.Length);
				reference = reference + (row = value);
			}
		}

		internal string I
		{
			get
			{
				return reference;
			}
			// Assigning a new reference does not reparse it, so G and H keep their earlier values.
			set
			{
				reference = value;
			}
		}

		internal WOC(string cellReference)
		{
			reference = cellReference;
			row = ParseRow(reference);
			column = ParseColumn(reference);
		}

		private static uint ParseColumn(string cellReference)
		{
			string columnText = GetColumnText(cellReference);
			if (!ColumnCheckRegex.IsMatch(columnText))
			{
				return 0u;
			}
			char[] chArray = columnText.ToCharArray();
			Array.Reverse(chArray);
			uint result = 0u;
			for (uint index = 0u; index < chArray.Length; index++)
			{
				char c = chArray[index];
				// Letters are read from the last: it counts from 'A' as 0, the others from 'A' as
				// 1, then 1 is added; e.g. AB reversed is BA, giving 1 + 1×26 + 1 = 28.
				uint val = (uint)(index == 0 ? c - (byte)'A' : c - 64);
				result += val * (uint)Math.Pow(26.0, (double)index);
			}
			return result + 1;
		}

		private static string GetColumnText(string cellReference)
		{
			Match match = ColumnRegex.Match(cellReference);
			return match.Value;
		}

		private static uint ParseRow(string cellReference)
		{
			Match match = RowRegex.Match(cellReference);
			// uint.Parse throws when the match is empty, non-numeric or too large.
			return uint.Parse(match.Value);
		}
	}
}
