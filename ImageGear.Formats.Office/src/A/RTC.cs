// Written from its callers (part 186): no file of the part holds this class. It is a run's typography
// (WPF TextRunTypographyProperties) that a run's text properties keep only when X reports that the style
// set some typography: the Word build's runs (BSC) call X with their NVC style, the PowerPoint build's (BUC,
// which named its copy VOC) with their VQC style; the two copies are one class here. Which style properties
// map onto which typography features is in no file, so X and every feature stop with an error.
namespace A
{
    using System.Windows;
    using System.Windows.Media.TextFormatting;
    using ImageGear.Core;

    internal class RTC : TextRunTypographyProperties
    {
        private const string NoRules = "The run typography (RTC) is not in the files: which style properties set which typography features is missing.";

        public bool X(NVC style)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return false;
        }

        public bool X(VQC style)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return false;
        }

        private static T Stop<T>()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return default(T);
        }

        public override int AnnotationAlternates
        {
            get { return Stop<int>(); }
        }

        public override FontCapitals Capitals
        {
            get { return Stop<FontCapitals>(); }
        }

        public override bool CapitalSpacing
        {
            get { return Stop<bool>(); }
        }

        public override bool CaseSensitiveForms
        {
            get { return Stop<bool>(); }
        }

        public override bool ContextualAlternates
        {
            get { return Stop<bool>(); }
        }

        public override bool ContextualLigatures
        {
            get { return Stop<bool>(); }
        }

        public override int ContextualSwashes
        {
            get { return Stop<int>(); }
        }

        public override bool DiscretionaryLigatures
        {
            get { return Stop<bool>(); }
        }

        public override bool EastAsianExpertForms
        {
            get { return Stop<bool>(); }
        }

        public override FontEastAsianLanguage EastAsianLanguage
        {
            get { return Stop<FontEastAsianLanguage>(); }
        }

        public override FontEastAsianWidths EastAsianWidths
        {
            get { return Stop<FontEastAsianWidths>(); }
        }

        public override FontFraction Fraction
        {
            get { return Stop<FontFraction>(); }
        }

        public override bool HistoricalForms
        {
            get { return Stop<bool>(); }
        }

        public override bool HistoricalLigatures
        {
            get { return Stop<bool>(); }
        }

        public override bool Kerning
        {
            get { return Stop<bool>(); }
        }

        public override bool MathematicalGreek
        {
            get { return Stop<bool>(); }
        }

        public override FontNumeralAlignment NumeralAlignment
        {
            get { return Stop<FontNumeralAlignment>(); }
        }

        public override FontNumeralStyle NumeralStyle
        {
            get { return Stop<FontNumeralStyle>(); }
        }

        public override bool SlashedZero
        {
            get { return Stop<bool>(); }
        }

        public override bool StandardLigatures
        {
            get { return Stop<bool>(); }
        }

        public override int StandardSwashes
        {
            get { return Stop<int>(); }
        }

        public override int StylisticAlternates
        {
            get { return Stop<int>(); }
        }

        public override bool StylisticSet1
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet2
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet3
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet4
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet5
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet6
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet7
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet8
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet9
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet10
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet11
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet12
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet13
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet14
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet15
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet16
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet17
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet18
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet19
        {
            get { return Stop<bool>(); }
        }

        public override bool StylisticSet20
        {
            get { return Stop<bool>(); }
        }

        public override FontVariants Variants
        {
            get { return Stop<FontVariants>(); }
        }
    }
}
