using ImageGear.Core;
using ImageGear.Processing;
using Xunit;

namespace ImageGear.Processing.Tests
{
    // 131's job, answered by the one copy of ImGearEffectsVerifier that is built (174's).
    public class VerifierTests
    {
        // Whether an effect can be applied: no page is answered no before any licence check;
        // a page is refused at the advanced-processing licence, which this machine lacks.
        [Fact]
        public void EffectChecksAnswerNoPageAndRefuseAPageWithoutLicence()
        {
            var verifier = new ImGearEffectsVerifier();
            Assert.False(verifier.CanApplyHotWax(null));

            ImGearRasterPage page = Pages.Page(Pages.Gray(2, 2, (x, y) => 0));
            var refused = Assert.Throws<ImGearException>(() => verifier.CanApplyHotWax(page));
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
        }
    }
}
