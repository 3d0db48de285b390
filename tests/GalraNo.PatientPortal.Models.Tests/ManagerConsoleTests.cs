using System.Linq;
using System.Windows.Forms;
using GalraNo.CommService.Manager;
using GalraNo.GaldaRel.UI;
using GalraNo.NextMD.UI;
using Xunit;

namespace GalraNo.PatientPortal.Models.Tests
{
    // The communication-service manager console (063) under Xvfb: its main form shows each of its
    // views, and its set-up wizard lets the user past the password page only as its rules say
    // (the configured password: App.config "pwd").
    public class ManagerConsoleTests
    {
        [Fact]
        public void ConsoleShowsEachOfItsViews()
        {
            using (var main = new frmMain())
            {
                main.Show();
                main.ShowView(1);
                Assert.IsType<ocxStatistics>(main.CurrentView);
                main.ShowView(3);
                Assert.IsType<ocxGlobalSettings>(main.CurrentView);
                Assert.True(main.CurrentView.Visible);
                Assert.Single(main.Controls.OfType<UserControl>(), c => c.Visible);
            }
        }

        [Fact]
        public void WizardPasswordPageNeedsTheCurrentPasswordAndAnyNewOneOfEightCharacters()
        {
            using (var wizard = new frmWizard())
            {
                wizard.Show();
                Button next = wizard.Controls.OfType<Button>().Single(b => b.Text == "&Next");
                next.PerformClick();
                ocxPassword page = wizard.Controls.OfType<ocxPassword>().Single();
                Assert.True(page.Visible);
                TextBox[] boxes = page.Controls.OfType<TextBox>().ToArray();

                boxes[0].Text = "wrong";
                Assert.False(next.Enabled);
                boxes[1].Text = "long-enough";
                Assert.False(next.Enabled);
                boxes[1].Text = "";
                boxes[0].Text = "current-pw";
                Assert.True(next.Enabled);

                boxes[1].Text = "short";
                Assert.False(next.Enabled);
                boxes[1].Text = "long-enough";
                Assert.True(next.Enabled);

                // Next keeps the new password: back on the page, it is the one that lets the user on.
                next.PerformClick();
                wizard.Controls.OfType<Button>().Single(b => b.Text == "&Previous").PerformClick();
                boxes[0].Text = "current-pw";
                Assert.False(next.Enabled);
                boxes[0].Text = "long-enough";
                Assert.True(next.Enabled);
            }
        }
    }
}
