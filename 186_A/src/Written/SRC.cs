// Written from its callers (part 186): no file of the part holds this class. It is one side of a paragraph's
// indentation (AOC.Left, Right, FirstLine) in the PowerPoint build: the length in layout units and whether
// it came from the defaults (new SRC(value, isDefault)). How two sides are merged (C), in particular how a
// default side weighs against a set one, is in no file, so C stops with an error.
namespace A
{
    using ImageGear.Core;

    internal class SRC
    {
        public SRC(double value, bool isDefault)
        {
            Value = value;
            IsDefault = isDefault;
        }

        public double Value { get; set; }

        public bool IsDefault { get; private set; }

        public static SRC C(SRC first, SRC second)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The indentation side merge (SRC.C) is not in the files: how a default side weighs against a set one is missing.");
            return null;
        }
    }
}
