/*
 * Lets WPF text formatting pull runs from a YPC, passing each requested index with the run
 * properties given at construction; C must be set before GetTextRun.
 */
using System;
using System.Windows.Media.TextFormatting;

namespace ImageGear.Formats.Office
{
	internal class UOC : TextSource
	{
		private YPC source;

		private UVC runProperties;

		public UOC(UVC officeRunProperties)
		{
			runProperties = officeRunProperties;
		}

		public YPC C
		{
			set
			{
				source = value;
			}
		}

		public override TextRun GetTextRun(int textSourceCharacterIndex)
		{
			// Run boundaries and the end of text are decided entirely by YPC.YC.
			return source.YC(textSourceCharacterIndex, runProperties);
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
