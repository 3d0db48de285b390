// Written from its callers (part 186): no file of the part holds this class. It is the tokenizer of a VML
// path or a list of numbers (IVC.CreateShapePath, QSC.ParseNumbers): made over the text and the shape's
// formula evaluator, started with G, stepped with H, which gives the kind of the next token (ZXC) and leaves
// a command in Command (AYC) or a number in Number. No file gives the enums' values: only uniqueness
// matters, so they are numbered in order. How the text is split into tokens is in no file, so G and H stop
// with an error.
namespace A
{
    using ImageGear.Core;

    internal class BYC
    {
        private const string NoRules = "The VML path tokenizer (BYC) is not in the files: how a path's text is split into commands and numbers is missing.";

        private readonly string text;
        private readonly QMC evaluator;

        public BYC(string text, QMC evaluator)
        {
            this.text = text;
            this.evaluator = evaluator;
        }

        public AYC Command { get; private set; }

        public double Number { get; private set; }

        public void G()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public ZXC H()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return ZXC.A;
        }

        // Only uniqueness matters: no file gives these values.
        internal enum ZXC
        {
            A,
            B,
            C,
            D,
            E
        }

        // Only uniqueness matters: no file gives these values.
        internal enum AYC
        {
            A,
            B,
            C,
            D,
            E,
            F,
            G,
            H,
            I,
            J
        }
    }
}
