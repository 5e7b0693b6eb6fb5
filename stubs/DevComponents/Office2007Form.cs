// Stand-in for DevComponents.DotNetBar.Office2007Form of the DevComponents DotNetBar UI library
// (a third-party library not served here). The program's forms only inherit it, so it is a plain
// Windows Forms Form without the Office 2007 skin.
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class Office2007Form : Form
    {
        // The screens end their dialogs with Dispose. Mono's Windows Forms then leaves the other
        // forms disabled, as if the dialog were still open; closing it first ends the dialog as
        // Windows does.
        protected override void Dispose(bool disposing)
        {
            if (disposing && Modal) Close();
            base.Dispose(disposing);
        }
    }
}
