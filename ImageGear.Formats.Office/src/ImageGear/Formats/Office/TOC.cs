/*
 * Supplies a KSC's text to WPF text formatting as one run from the requested index to the end,
 * then an end-of-paragraph marker; C must be set first.
 */
using System;
using System.Windows.Media.TextFormatting;

namespace ImageGear.Formats.Office
{
	internal class TOC : TextSource
	{
		private KSC source;

		private UVC runProperties;

		public TOC(UVC officeRunProperties)
		{
			runProperties = officeRunProperties;
		}

		public KSC C
		{
			set
			{
				source = value;
			}
		}

		public override TextRun GetTextRun(int textSourceCharacterIndex)
		{
			// E.g. with a 10-character text, index 3 gives a run of 7 characters; index 10 or more
			// gives the end marker of length 1.
			if (textSourceCharacterIndex < source.Text.Length)
			{
				return new PYC(source.Text, textSourceCharacterIndex, source.Text.Length - textSourceCharacterIndex, new BUC(source.Style, runProperties), source);
			}
			return new TextEndOfParagraph(1);
		}

		public override TextSpan<CultureSpecificCharacterBufferRange> GetPrecedingText(int textSourceCharacterIndexLimit)
		{
			throw new NotImplementedException(JZC.B(4288));
		}

		public override int GetTextEffectCharacterIndexFromTextSourceCharacterIndex(int textSourceCharacterIndex)
		{
			throw new NotImplementedException(JZC.B(4288));
		}
	}
}
