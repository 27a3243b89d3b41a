/*
 * Builds a fixed-size dialog in code, with a message label, a clickable link and one close button.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace SylaTec
{
    /// <summary>Tells that the host program is too old for a wizard, with a link to where a newer one is found.</summary>
    public class SupportedClientVersionErrorDlg : Form
    {
        public SupportedClientVersionErrorDlg(string title, string message, string url)
        {
            Label messageLabel = new Label();
            LinkLabel link = new LinkLabel();
            Button close = new Button();
            messageLabel.Text = message;
            messageLabel.SetBounds(12, 12, 400, 60);
            link.Text = url;
            link.SetBounds(12, 80, 400, 20);
            link.LinkClicked += delegate
            {
                // Opens the link through the shell; any failure is ignored, so the dialog stays
                // open with no message.
                try { System.Diagnostics.Process.Start(url); }
                catch (Exception) { }
            };
            close.Text = My.Resources.WizardControlsResource.close_btn;
            // The button ends at x = 412 and y = 135, which leaves the same 12-pixel margin as the
            // label inside the 424 by 147 client area.
            close.SetBounds(337, 110, 75, 25);
            close.DialogResult = DialogResult.OK;
            Text = title;
            ClientSize = new Size(424, 147);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            // Enter, Escape and a click on the button all close the dialog with a result of OK.
            AcceptButton = CancelButton = close;
            Controls.AddRange(new Control[] { messageLabel, link, close });
        }
    }
}
