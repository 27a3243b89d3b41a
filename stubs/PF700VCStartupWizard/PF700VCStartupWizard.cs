// Stand-in for the PowerFlex 700VC start-up wizard, a separate wizard that is not part of this repository. The
// profile wizard's welcome page offers it (to tune the speed loop first); here it only says so and closes.
using System.Drawing;
using System.Windows.Forms;
using ZenmeTro;

namespace PF700VCStartupWizard
{
    public class PF700VCStartupWizard : Form
    {
        public PF700VCStartupWizard(DeviceAccess da)
        {
            Text = "PowerFlex 700VC Start-Up";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ClientSize = new Size(360, 110);
            Button close = new Button { Text = "Close", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(275, 75, 75, 25) };
            Controls.Add(new Label { Text = "The start-up wizard of this drive is a separate wizard that is not installed here.", Bounds = new Rectangle(10, 10, 340, 55) });
            Controls.Add(close);
            CancelButton = close;
        }
    }
}
