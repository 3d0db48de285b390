// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// open presentation: ImGearPowerPointDocument keeps one for its page size (T), copies it for a clone (DB),
// takes its laid-out pages (FB) and disposes it; the build's styles and runs ask it for a numbering level
// (BB), a theme font (GB) and the rendering defaults (Defaults), as ONC does for the Word build; a slide's
// background asks for the slide size (U) and a table for a table style by id (CB). The readable
// PresentationDocClass is another build of it over a slide model no file holds, and is left out. Nothing in
// the files opens a presentation, and how slides are read and laid out is in no file, so every member but
// Defaults stops with an error.
namespace A
{
    using System;
    using System.Windows;
    using DocumentFormat.OpenXml.Wordprocessing;
    using ImageGear.Core;

    internal class UVC : IDisposable
    {
        private const string NoRules = "The presentation context (UVC) is not in the files: how a presentation is read and laid out is missing.";

        private readonly PresentationRenderingContext defaults = new PresentationRenderingContext();

        public PresentationRenderingContext Defaults
        {
            get { return defaults; }
        }

        public Size T
        {
            get
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
                return Size.Empty;
            }
        }

        public Size U
        {
            get
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
                return Size.Empty;
            }
        }

        public DocumentFormat.OpenXml.Drawing.TableStyleType CB(string styleId)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public UVC DB()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public JWD[] FB(int start, int count)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public UWC BB(int numberingId, int level)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public string GB(ThemeFontValues theme)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public void Dispose()
        {
        }
    }
}
