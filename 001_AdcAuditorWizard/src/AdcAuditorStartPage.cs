/*
 * Builds the auditor's first wizard page and provides the layout helper that the settings dialog,
 * the write errors page and the summary page also use. The page keeps no state of its own. Cancel
 * closes the form, Start Download hands off to the form's TryStartDownload, and Help passes this
 * page to the form's RequestHelp.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using AdcAuditorWizard.Properties;

namespace AdcAuditorWizard
{
    /// <summary>First page: what the auditor does; Start Download checks the device and downloads.</summary>
    public class AdcAuditorStartPage : SylaTec.WizardPage
    {
        public AdcAuditorStartPage(AdcAuditorForm form)
            : base(form)
        {
            // No content control is passed, so the space between the text and the buttons stays
            // empty. The buttons flow right to left, so Cancel ends up rightmost and Help
            // leftmost.
            PageLayout.Build(this, Resources.StartTitle, Resources.StartText, null,
                PageLayout.Button(Resources.Cancel, delegate { form.Close(); }),
                PageLayout.Button(Resources.StartDownload, delegate { form.TryStartDownload(); }),
                PageLayout.Button(Resources.Help, delegate { form.RequestHelp(this); }));
        }
    }

    /// <summary>The auditor pages' layout: title and text at the top, the content filling the rest, the buttons at the bottom.</summary>
    internal static class PageLayout
    {
        internal static Button Button(string text, EventHandler click)
        {
            Button button = new Button { Text = text, AutoSize = true, MinimumSize = new Size(80, 25) };
            button.Click += click;
            return button;
        }

        internal static void Build(Control page, string title, string text, Control content, params Button[] buttons)
        {
            // RightToLeft puts the first button of the array at the right edge.
            FlowLayoutPanel buttonPanel = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 38, FlowDirection = FlowDirection.RightToLeft };
            buttonPanel.Controls.AddRange(buttons);
            if (content != null)
            {
                content.Dock = DockStyle.Fill;
                page.Controls.Add(content);
            }
            page.Controls.Add(buttonPanel);
            // WinForms docks the last-added control first. So the title, added after the text,
            // takes the very top and the text sits below it. A Fill content added earlier gets
            // whatever space the labels and the button panel leave.
            page.Controls.Add(new Label { Text = text, Dock = DockStyle.Top, Height = 52, Padding = new Padding(8, 4, 8, 0) });
            page.Controls.Add(new Label { Text = title, Dock = DockStyle.Top, Height = 30, Padding = new Padding(8, 8, 8, 0), Font = new Font(page.Font, FontStyle.Bold) });
        }
    }
}
