/*
 * Tests that the application facade gives the parts the host's current drawing, and that it shows
 * dialogs either modally or modelessly.
 */
using System.Windows.Forms;
using Xunit;
using ZwApplication = EvnoTec.ZaldeLix.ApplicationServices.Application;

namespace EvnoTec.Tests
{
    /// <summary>What the Z parts' jobs reach through 021: the current drawing and the host's dialogs.</summary>
    public class ApplicationTests
    {
        [Fact]
        public void TheActiveDocumentsZcadDocumentIsTheHostsCurrentDrawing()
        {
            var first = CadHost.Drawing.Activate(new CadHost.Drawing());
            Assert.Same(first, ZwApplication.DocumentManager.MdiActiveDocument.ZcadDocument);
            // A second activation checks that the active document follows each change of drawing.
            var second = CadHost.Drawing.Activate(new CadHost.Drawing());
            Assert.Same(second, ZwApplication.DocumentManager.MdiActiveDocument.ZcadDocument);
        }

        [Fact]
        public void AModalDialogIsShownUntilItIsClosed()
        {
            using (var form = new Form())
            {
                bool modal = false;
                // Setting DialogResult on a modal form closes it, so ShowModalDialog returns
                // instead of blocking the test.
                form.Shown += (s, e) => { modal = form.Modal; form.DialogResult = DialogResult.Yes; };
                Assert.Equal(DialogResult.Yes, ZwApplication.ShowModalDialog(form));
                Assert.True(modal);
            }
        }

        [Fact]
        public void AModelessDialogIsShownAndTheCallReturns()
        {
            using (var form = new Form())
            {
                // Unlike the modal case, this call returns while the form stays open.
                ZwApplication.ShowModelessDialog(form);
                Assert.True(form.Visible);
                Assert.False(form.Modal);
            }
        }
    }
}
