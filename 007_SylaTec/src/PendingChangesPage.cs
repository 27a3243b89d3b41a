/*
 * Shows, on one wizard page, the changes the wizard reports before this page, split into a list of
 * applied changes and a list of pending ones, and prints them page by page. UpdatePendingChanges
 * asks the Wizard for both lists, fills two read-only text boxes and the labels, and records in
 * m_HasApplied and m_HasPending which lists had text. It runs when visibility changes, and also
 * when the wizard raises CPWritesPendingChanged while the page is visible. PrintDocumentPage is
 * called once per printed page and walks a PrintStage state machine kept in fields, so a later
 * call resumes where the previous page stopped. It prints the flags and texts left by the last
 * UpdatePendingChanges.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Printing;

namespace SylaTec
{
    [ToolboxItem(false)]
    public class PendingChangesPage : WizardPage
    {
        /// <summary>
        /// Set by UpdatePendingChanges when the pending list produced text. The printing code reads
        /// it to decide whether the hint label and the pending text are printed.
        /// </summary>
        protected bool m_HasPending = false;
        /// <summary>
        /// Set when the applied list produced text. The printing code reads it to decide whether
        /// the applied label and the applied text are printed.
        /// </summary>
        protected bool m_HasApplied = false;

        protected Label PageDescriptionLabel;
        protected TextBox appliedChangesTextBox;
        protected Label applied_NoChange_Label;
        protected TextBox pendingChangesTextBox;
        protected Label hintLabel;
        private IContainer components = null;
        private SplitContainer splitContainer1;

        // Bits for printing
        private enum PrintStage { Start, Title, AppliedLabel, AppliedText, PendingLabel, PendingText, End };

        /// <summary>
        /// Current stage of the print state machine, kept between PrintDocumentPage calls so that a
        /// section cut off on one page resumes on the next. It starts at Start, the first enum
        /// member; End marks a finished run, which the next call resets.
        /// </summary>
        private PrintStage m_PrintStage;
        /// <summary>
        /// Page number drawn in the footer. It is increased after each page and reset to 1 when a
        /// new run starts.
        /// </summary>
        private int m_PrintPage = 1;
        /// <summary>
        /// Text still to print for the current stage, or the remainder of a section that was cut
        /// off. Once a section fits, the stage code loads the next section's text, prefixed with a
        /// line break as spacing.
        /// </summary>
        private string m_PrintText = "";

        public PendingChangesPage():base()
        {
            InitializeComponent();

            if (this.DesignMode)
            {
                appliedChangesTextBox.Text = "List of applied changes\nThe next line\nand so on";
                pendingChangesTextBox.Text = "List of pending changes\nThe next line\nand so on";
            }
        }

        /// <summary>
        /// Subscribes only if a Wizard is attached at load time. Without this, changes reported
        /// later would not refresh the page.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            if (Wizard != null)
            {
                Wizard.CPWritesPendingChanged += new EventHandler(Wizard_CPWritesPendingChanged);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(PendingChangesPage));
            this.PageDescriptionLabel = new Label();
            this.pendingChangesTextBox = new TextBox();
            this.hintLabel = new Label();
            this.appliedChangesTextBox = new TextBox();
            this.applied_NoChange_Label = new Label();
            this.splitContainer1 = new SplitContainer();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // PageDescriptionLabel
            // 
            resources.ApplyResources(this.PageDescriptionLabel, "PageDescriptionLabel");
            this.PageDescriptionLabel.Name = "PageDescriptionLabel";
            // 
            // pendingChangesTextBox
            // 
            resources.ApplyResources(this.pendingChangesTextBox, "pendingChangesTextBox");
            this.pendingChangesTextBox.Name = "pendingChangesTextBox";
            this.pendingChangesTextBox.ReadOnly = true;
            // 
            // hintLabel
            // 
            resources.ApplyResources(this.hintLabel, "hintLabel");
            this.hintLabel.Name = "hintLabel";
            // 
            // appliedChangesTextBox
            // 
            resources.ApplyResources(this.appliedChangesTextBox, "appliedChangesTextBox");
            this.appliedChangesTextBox.Name = "appliedChangesTextBox";
            this.appliedChangesTextBox.ReadOnly = true;
            // 
            // applied_NoChange_Label
            // 
            resources.ApplyResources(this.applied_NoChange_Label, "applied_NoChange_Label");
            this.applied_NoChange_Label.Name = "applied_NoChange_Label";
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Panel1.Controls.Add(this.appliedChangesTextBox);
            this.splitContainer1.Panel1.Controls.Add(this.applied_NoChange_Label);
            this.splitContainer1.Panel2.Controls.Add(this.pendingChangesTextBox);
            this.splitContainer1.Panel2.Controls.Add(this.hintLabel);
            // 
            // PendingChangesPage
            // 
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.PageDescriptionLabel);
            this.Name = "PendingChangesPage";
            this.ShowToolBar = true;
            resources.ApplyResources(this, "$this");
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Refreshes only while visible. A hidden page is refreshed through OnVisibleChanged when
        /// it is shown instead.
        /// </summary>
        private void Wizard_CPWritesPendingChanged(object sender, EventArgs e)
        {
            if (this.Visible)
            {
                UpdatePendingChanges();
            }
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            // Runs before the base call. UpdatePendingChanges ignores the call unless the page is
            // visible and current, so hiding the page changes nothing.
            UpdatePendingChanges();
            base.OnVisibleChanged(e);
        }

        /// <summary>
        /// Rebuilds both lists only when the page is loaded, attached to a wizard, current and
        /// visible. The two lines after the if block run in every case, so the split container is
        /// always shown again and the wait cursor cleared.
        /// </summary>
        public void UpdatePendingChanges()
        {
            if (WizardPageLoaded && 
                Wizard != null && 
                Wizard.CurrentPage == this &&
                this.Visible)
            { 
                // The split container is hidden and the wait cursor shown while both lists are
                // fetched and the panels rearranged. Both are restored after the if block.
                splitContainer1.Visible = false;
                this.UseWaitCursor = true;
                m_HasPending = false;
                m_HasApplied = false;

                StringBuilder sb = new StringBuilder();
                // The false argument fetches the pending list. Each item's ToString becomes one
                // line ending in Environment.NewLine, so items A and B give two lines. A null or
                // empty list leaves m_HasPending false.
                ArrayList pendingChanges = Wizard.GetPendingChangesPriorToPage(this,false);
                if (pendingChanges != null)
                {
                    for (int i = 0; i < pendingChanges.Count; i++)
                    {
                        sb.AppendFormat("{0}" + Environment.NewLine, pendingChanges[i].ToString());
                    }

                    if (sb.Length > 0)
                    {
                        pendingChangesTextBox.Text = sb.ToString();
                        m_HasPending = true;
                    }
                }

                sb = new StringBuilder();
                // The true argument fetches the applied list, which is handled the same way and
                // written into appliedChangesTextBox.
                pendingChanges = Wizard.GetPendingChangesPriorToPage(this, true);
                if (pendingChanges != null)
                {
                    for (int i = 0; i < pendingChanges.Count; i++)
                    {
                        sb.AppendFormat("{0}" + Environment.NewLine, pendingChanges[i].ToString());
                    }

                    if (sb.Length > 0)
                    {
                        appliedChangesTextBox.Text = sb.ToString();
                        m_HasApplied = true;
                    }
                }
                // The hint wording depends on whether the wizard shows an Apply button. The
                // printed output also uses this text as the label above the pending list.
                if (Wizard.ShowApplyButton)
                {
                    hintLabel.Text = My.Resources.WizardControlsResource.PendingChangesApply;
                }
                else
                {
                    hintLabel.Text = My.Resources.WizardControlsResource.PendingChanges;
                }

                // Panel 1 holds the applied list and panel 2 holds the pending list with the hint;
                // each case collapses the panel that has nothing to show. The first test is a
                // separate if, so when both lists are present the else-if chain that follows
                // matches neither of its branches.
                if (m_HasApplied && m_HasPending)
                {
                    PageDescriptionLabel.Text = My.Resources.WizardControlsResource.applied_pending;
                    splitContainer1.Panel1Collapsed = false;
                    splitContainer1.Panel2Collapsed = false;
                }
                if (m_HasApplied && !m_HasPending)
                {
                    PageDescriptionLabel.Text = My.Resources.WizardControlsResource.applied;
                    splitContainer1.Panel2Collapsed = true;
                }
                else if (m_HasPending && !m_HasApplied)
                {
                    PageDescriptionLabel.Text = My.Resources.WizardControlsResource.pending;
                    splitContainer1.Panel1Collapsed = true;
                }
                // With neither list, panel 1 stays open and shows the no-changes text in the
                // applied text box, with its label hidden.
                if (m_HasApplied || m_HasPending)
                {
                    applied_NoChange_Label.Visible = true;
                }
                else
                {
                    splitContainer1.Panel2Collapsed = true;
                    PageDescriptionLabel.Text = My.Resources.WizardControlsResource.no_changes;
                    applied_NoChange_Label.Visible = false;
                    appliedChangesTextBox.Text = My.Resources.WizardControlsResource.no_changes_text;
                }
            }
            splitContainer1.Visible = true;
            this.UseWaitCursor = false;
        }

        #region PrintingSupport
        
        /// <summary>
        /// Called once per page by the print document. Each call fills the page by stepping
        /// m_PrintStage forward until the page is full or the stage reaches End, then draws the
        /// footer. A section that does not fit sets printHeight.Height to the full margin height
        /// and uses continue. That ends the while loop without advancing the stage, so the next
        /// call retries the section. Any exception shows its message and cancels the print job.
        /// </summary>
        public override void PrintDocumentPage(object sender, PrintPageEventArgs e)
        {
            // Get page margins
            RectangleF printRegion = new RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, e.MarginBounds.Width, e.MarginBounds.Height);

            // Account for the footer
            printRegion.Height -= this.Font.GetHeight(e.Graphics) * 4;

            // Height of last element printed
            SizeF printHeight = new SizeF(0, 0);
            
            // Fonts and other fluff
            Font printFont = null;
            SolidBrush printBrush = new SolidBrush(Color.Black);
            Pen printPen = new Pen(printBrush,0);
            // printFormat wraps at word boundaries. dateFormat adds NoWrap, so the title and the
            // footer are measured as a single line.
            StringFormat printFormat = new StringFormat(StringFormatFlags.FitBlackBox | StringFormatFlags.NoClip);
            printFormat.Trimming = StringTrimming.Word;
            StringFormat dateFormat = new StringFormat(StringFormatFlags.FitBlackBox | StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
            dateFormat.Trimming = StringTrimming.Word;

            try
            {
                int charFit, lineFit;
                string toPrint = "";

                // We have just finished a loop, so we start over.
                if (m_PrintStage == PrintStage.End)
                {
                    // The previous run ended, so the page count and the stage start over for a new
                    // print.
                    m_PrintPage = 1;
                    printHeight.Height = 0;     // Makes the loop work properly
                    m_PrintStage = PrintStage.Start;
                }
                // Every page asks for another one by default. Only finishing the PendingText stage
                // clears this.
                e.HasMorePages = true;
                // Remove beginning of line feeds, the "page too small" should prevent infinite loops
                m_PrintText.TrimStart(Environment.NewLine.ToCharArray());

                // printHeight holds the height of the element just drawn. Ordinary elements stay
                // below the margin height, so the loop ends only at End or after a forced page
                // break.
                while (m_PrintStage != PrintStage.End && printHeight.Height < e.MarginBounds.Height)
                {
                    // Recompute the region next element is to be printed into
                    printRegion.X = e.MarginBounds.X;
                    printRegion.Width = e.MarginBounds.Width;
                    // Example: with the region top at 100 and a title 30 high, the next element
                    // starts at Y 130 with 30 less height. On a new page printHeight starts at 0,
                    // so the first element sits at the margin top. The label and text stages test
                    // for that to tell whether anything was printed before them on this page.
                    printRegion.Y += printHeight.Height;
                    printRegion.Height -= printHeight.Height;
                    printHeight.Height = 0;

                    // First, check to see if the printing area is too small for even one line
                    // (note that a page full of line feeds still results in an exception).
                    if (printRegion.Height <= 0)
                        throw new Exception(My.Resources.WizardControlsResource.print_small_error);

                    // Make sure a blank line is not "printed"
                    if (m_PrintText.Trim() == "")
                        m_PrintText = "";

                    switch (m_PrintStage)
                    {
                        // Start draws nothing. It only loads the title, and the stage advance at
                        // the end of the loop moves straight on to Title on the same page.
                        case PrintStage.Start:
                            // The wizard title is printed in bold and centered at the top of the page
                            m_PrintText = Wizard.Text;
                            break;
                        case PrintStage.Title:
                            printFont = new Font(this.Font.Name, 14, FontStyle.Bold);
                            // Measured with dateFormat, so charFit counts only the part that fits
                            // on one line.
                            printHeight = e.Graphics.MeasureString(m_PrintText, printFont, printRegion.Size, dateFormat, out charFit, out lineFit);

                            if (charFit <= 0)
                                throw new Exception(My.Resources.WizardControlsResource.print_title_error);

                            // Centres the line. With a width of 600 and a measured width of 200, X
                            // moves right by 200.
                            printRegion.X += ((printRegion.Width - printHeight.Width) / 2);
                            e.Graphics.DrawString(m_PrintText.Substring(0,charFit), printFont, printBrush, printRegion, dateFormat);

                            // Change the printed text if we will not be starting a new page
                            if (charFit < m_PrintText.Length)
                            {
                                // Not enough room for description, keep going on page 2
                                m_PrintText = m_PrintText.Substring(charFit);
                                // The remainder stays in the Title stage. printHeight is only one
                                // line tall, so the loop continues on the same page and draws the
                                // remainder centred on the next line.
                                continue;
                            }
                            else if (m_HasApplied)
                            {
                                // The applied label is loaded only when applied changes exist.
                                // Otherwise the AppliedLabel stage draws nothing.
                                m_PrintText = Environment.NewLine + applied_NoChange_Label.Text;
                            }
                            else
                            {
                                m_PrintText = "";
                            }
                            break;
                        case PrintStage.AppliedLabel:
                        case PrintStage.PendingLabel:
                            printFont = new Font(this.Font.Name, this.Font.Size + 2, FontStyle.Bold);

                            if (m_PrintText != "")
                            {
                                // A label is drawn only if it fits whole; otherwise it moves
                                // intact to the next page. If it is already the first element on
                                // the page, it can never fit, so printing fails instead.
                                printHeight = e.Graphics.MeasureString(m_PrintText, printFont, printRegion.Size, printFormat, out charFit, out lineFit);

                                if (charFit < m_PrintText.Length)
                                {
                                    // Only throw an exception if this is the start of a page, since we actually
                                    // have nothing printed yet.
                                    // Here, the page may not be blank, because we skip over those elements that
                                    // were printed on the previous page (we set their height to 0).
                                    if (printRegion.Top == e.MarginBounds.Top)
                                        throw new Exception(My.Resources.WizardControlsResource.print_label_error);

                                    // Not enough room for description, keep going on page 2
                                    printHeight.Height = e.MarginBounds.Height;
                                    continue;
                                }
                                else
                                {
                                    e.Graphics.DrawString(m_PrintText, printFont, printBrush, printRegion, printFormat);
                                }
                            }
                            // Change the next chunk of printed text
                            if (m_PrintStage == PrintStage.AppliedLabel && m_HasApplied)
                            {
                                m_PrintText = Environment.NewLine + appliedChangesTextBox.Text;
                            }
                            else if (m_PrintStage == PrintStage.PendingLabel && m_HasPending)
                            {
                                m_PrintText = Environment.NewLine + pendingChangesTextBox.Text;
                            }
                            else
                            {
                                m_PrintText = "";
                            }
                            break;
                        case PrintStage.AppliedText:
                        case PrintStage.PendingText:
                            printFont = new Font(this.Font.Name, this.Font.Size);

                            if (m_PrintText != "")
                            {

                                // Only charFit is used from this measurement. The height is
                                // measured again below for the part that is actually drawn.
                                e.Graphics.MeasureString(m_PrintText, printFont, printRegion.Size, printFormat, out charFit, out lineFit);

                                // LastIndexOf searches back from index charFit over charFit
                                // characters. For "ab\ncd\nef" with 7 characters fitting, it finds
                                // the '\n' at index 5, so charFit becomes 6 and the cut falls
                                // after "cd\n". If no line break is found, charFit becomes 0.
                                if (charFit < m_PrintText.Length)
                                {
                                    // Hard  wrap it at the last linefeed, to prevent random wraps in the
                                    // middle of words
                                    charFit = m_PrintText.LastIndexOf('\n', charFit, charFit) + 1;
                                }
                                toPrint = m_PrintText.Substring(0,charFit);

                                // We don't want two wizards pages to start with a line feed which would result
                                // in a blank line
                                if (charFit > 0)
                                {
                                    // Measures the height of the part actually drawn, so the next
                                    // stage starts right under it.
                                    printHeight = e.Graphics.MeasureString(toPrint, printFont, printRegion.Size, printFormat);
                                    e.Graphics.DrawString(toPrint, printFont, printBrush, printRegion, printFormat);
                                }
                                else
                                {
                                    // charFit must have been set to 0
                                    if (printRegion.Top == e.MarginBounds.Top)
                                        throw new Exception(My.Resources.WizardControlsResource.print_text_error);
                                }

                                // Change the printed text if we will not be starting a new page
                                if (charFit < m_PrintText.Length)
                                {
                                    // Not enough room for description, keep going on next page
                                    m_PrintText = m_PrintText.Substring(charFit);
                                    // Forces a page break. The stage is not advanced, so the next
                                    // call prints the rest of the text.
                                    printHeight.Height = e.MarginBounds.Height;
                                    continue;
                                }
                            }
                            // The hint text is loaded as the PendingLabel text only when pending
                            // changes exist. Every run that finishes passes through PendingText,
                            // so that is where HasMorePages is cleared.
                            if (m_PrintStage == PrintStage.AppliedText && m_HasPending)
                            {
                                m_PrintText = Environment.NewLine + hintLabel.Text;
                            }
                            else if (m_PrintStage == PrintStage.PendingText)
                            {
                                // Anything after the last print command will get printed automatically
                                // so we want to print our date/time footer on this page
                                e.HasMorePages = false;
                            }
                            else
                            {
                                m_PrintText = "";
                            }
                            break;
                    }
                    // Move to the next stage
                    m_PrintStage++;
                }

                #region date/page footer
                // Print the page number right aligned at the bottom of the page
                printRegion = e.MarginBounds;
                // The page number sits 1.5 font heights above the margin bottom, inside the four
                // font heights removed from the print region at the start.
                printRegion.Y = (float)(e.MarginBounds.Bottom - (this.Font.GetHeight(e.Graphics) * 1.5));

                toPrint = My.Resources.WizardControlsResource.print_page_label + m_PrintPage.ToString();
                printHeight = e.Graphics.MeasureString(toPrint, this.Font, printRegion.Size, dateFormat);
                // Right-aligns the page number by starting it its own width to the left of the
                // right margin.
                printRegion.X = printRegion.Right - printHeight.Width;

                e.Graphics.DrawString(toPrint, this.Font, printBrush, printRegion, dateFormat);

                m_PrintPage++;

                // Print the date on the bottom-left of the page
                printRegion.X = e.MarginBounds.X;

                toPrint = DateTime.Now.ToString();
                printHeight = e.Graphics.MeasureString(toPrint, this.Font, printRegion.Size, dateFormat, out charFit, out lineFit);

                // A date that does not fit on one line fails the whole print.
                if (charFit < toPrint.Length)
                {
                    throw new Exception(My.Resources.WizardControlsResource.print_time_error);
                }
                
                e.Graphics.DrawString(toPrint, this.Font, printBrush, printRegion, dateFormat);

                // Draw a thin horizontal line just above our date/page footer
                float printLineY = e.MarginBounds.Bottom - (this.Font.GetHeight(e.Graphics) * 3.0F);
                // The rule sits three font heights above the margin bottom, just above the footer
                // text.
                e.Graphics.DrawLine(printPen, e.MarginBounds.X, printLineY, e.MarginBounds.Right, printLineY);
                #endregion

            }
            catch (Exception exp)
            {
                // Any error, including the size errors thrown above, is shown to the user and ends
                // the job; setting Cancel stops the print document.
                MessageBox.Show(exp.Message);
                e.HasMorePages = false;
                e.Cancel = true;
            }
            finally
            {
                // Cleanup
                printFormat.Dispose();
                dateFormat.Dispose();
                if (printFont != null) printFont.Dispose();
                printBrush.Dispose();
                printPen.Dispose();
            }
        }

        #endregion // Print
    }
}
