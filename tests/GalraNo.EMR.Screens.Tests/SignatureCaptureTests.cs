using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Epm.Shared.ElectronicSignature;
using signotec.STPadLibNet;
using Xunit;

namespace GalraNo.EMR.Screens.Tests
{
    // 087: a signature taken on the signature pad (the stand-in signotec pad plugged in here) through the
    // part's own pad search and signing window, driven as the signer would: Begin, write, press the pad's
    // confirm button.
    [Collection("Pads")]
    public class SignatureCaptureTests : IDisposable
    {
        public void Dispose()
        {
            SimulatedPad.Unplug();
        }

        /// <summary>A stroke of n samples across the signing area of an 8-inch pad (below the button row).</summary>
        private static Point[] Stroke(int n)
        {
            var points = new Point[n];
            for (int i = 0; i < n; i++)
                points[i] = new Point(20 + i * 280 / n, 80 + (i % 20) * 2);
            return points;
        }

        private static Bitmap SignOnPad(List<string> messages, Func<IElectronicSignatureBase> pad = null)
        {
            bool begun = false, confirmed = false;
            return UiDriver.Run(() => (pad ?? new LookForSignaturePadUtility().FindSigPad)().ShowESigForm(), form =>
            {
                var signing = form as AmbirEsigForm;
                if (signing == null)
                {
                    // A message box: read it and press its button.
                    messages.Add(UiDriver.Text(form));
                    form.Close();
                    return;
                }
                if (!begun)
                {
                    begun = true;
                    ((Button)UiDriver.Find(signing, "btnBegin")).PerformClick();
                }
                else if (!confirmed)
                {
                    confirmed = true;
                    SimulatedPad.PressHotSpot(signing.nButtonConfirmId);
                }
            });
        }

        [Fact]
        public void SignatureWrittenOnPadComesBackAsImage()
        {
            SimulatedPad.Plug("Sigma", 2);
            SimulatedPad.Sign(Stroke(120));
            var messages = new List<string>();

            Bitmap signature = SignOnPad(messages);

            Assert.Empty(messages);
            Assert.NotNull(signature);
            int ink = 0;
            for (int x = 0; x < signature.Width; x += 2)
                for (int y = 0; y < signature.Height; y += 2)
                    if (signature.GetPixel(x, y).GetBrightness() < 0.5f)
                        ink++;
            Assert.True(ink > 50, "the signature image holds the stroke (" + ink + " dark pixels)");
        }

        [Fact]
        public void TooShortSignatureIsNotKept()
        {
            // 30 samples at the pad's 250 a second is 0.12 s: less than the 0.2 s a signature must last.
            SimulatedPad.Plug("Sigma", 2);
            SimulatedPad.Sign(Stroke(30));
            var messages = new List<string>();

            Bitmap signature = SignOnPad(messages);

            Assert.Null(signature);
            Assert.Contains(messages, m => m.Contains("No Signature Was Saved"));
        }

        [Fact]
        public void SecondSigningOnTheSamePadDoesNotReturnTheFirstSignature()
        {
            SimulatedPad.Plug("Sigma", 2);
            IElectronicSignatureBase pad = null;
            SimulatedPad.Sign(Stroke(120));
            Assert.NotNull(SignOnPad(new List<string>(), () => pad = new LookForSignaturePadUtility().FindSigPad()));

            SimulatedPad.Sign(Stroke(30));
            var messages = new List<string>();
            Assert.Null(SignOnPad(messages, () => pad));
            Assert.Contains(messages, m => m.Contains("No Signature Was Saved"));
        }

        [Fact]
        public void NoPadFoundWhenNoneIsPlugged()
        {
            Assert.Null(UiDriver.Run(() => new LookForSignaturePadUtility().FindSigPad(), form => form.Close()));
        }
    }
}
