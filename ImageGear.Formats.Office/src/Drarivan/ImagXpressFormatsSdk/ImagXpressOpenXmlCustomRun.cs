/*
 * Represents a custom run as a single hidden character, so layout counts one character position
 * but shows no text, and cloning or rebinding leaves the same instance untouched.
 */
using System.Windows.Media.TextFormatting;

namespace Drarivan.ImagXpressFormatsSdk
{
    // Inline adapter for a custom run whose content is hidden.
    internal class ImagXpressOpenXmlCustomRun : TextInlineAdapter
    {
        #region Constructors

        public ImagXpressOpenXmlCustomRun() : base(null) { }

        #endregion

        #region Properties

        public override int ContentLength
        {
            get { return 1; }
        }

        public override bool ContentInvisible
        {
            // Hide text in custom runs
            get { return true; }
        }

        #endregion

        #region Instance methods

        public override ImagXpressOpenXmlBindingElement CloneForBindingElement(ImagXpressOpenXmlBinding newParent)
        {
            // This adapter keeps no fields of its own, so the same instance is handed to the new
            // parent instead of a copy.
            return this;
        }

        public override void RefreshBindings(double rightMargin, double leftMargin) { }

        public override TextRun GetTextRun(ImagXpressOpenXmlParagraph p)
        {
            return new TextHidden(1);
        }

        #endregion
    }
}
