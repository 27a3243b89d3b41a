/*
 * Works out counts per user unit from the encoder pulses per revolution, the load travel per motor
 * revolution and the size of one user unit. A change to the unit choice or to either text box
 * reruns Calculate, and the form runs it once when it is shown. Calculate parses the inputs, shows
 * the pulses per inch or meter, and checks the rounded result against P708's limits. It stores the
 * result and enables OK only when the value is in range, so an OK close always follows a
 * successful calculation.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using SylaTec;

namespace PF700VCProfileWizard
{
    /// <summary>
    /// Counts per unit calculator of the homing page: from the encoder's pulses per revolution (4 counts a pulse), the
    /// distance the load travels in one motor revolution and the distance of one user unit, in inches or meters, the
    /// counts per user unit (P708), kept in this form's own cache until the page takes it on OK.
    /// </summary>
    public class UnitCalcTool : RADrvAPIForm
    {
        private const int CountsPerUnitParam = 708;
        /// <summary>
        /// Pulses per revolution from the caller; each pulse counts as 4.
        /// </summary>
        private readonly int m_nPPR;
        private readonly ComboBox m_Units = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Bounds = new Rectangle(10, 10, 120, 21) };
        private readonly Label m_PerRevLabel = new Label { Bounds = new Rectangle(10, 42, 250, 20) };
        /// <summary>
        /// Both distances start at 1, so the first calculation has valid input.
        /// </summary>
        private readonly TextBox m_PerRev = new TextBox { Bounds = new Rectangle(270, 40, 100, 20), Text = "1" };
        private readonly Label m_PerUnitLabel = new Label { Bounds = new Rectangle(10, 70, 250, 20) };
        private readonly TextBox m_PerUnit = new TextBox { Bounds = new Rectangle(270, 68, 100, 20), Text = "1" };
        private readonly Label m_PulsesLabel = new Label { Bounds = new Rectangle(10, 98, 360, 20) };
        private readonly Label m_Result = new Label { Bounds = new Rectangle(10, 122, 360, 20) };
        /// <summary>
        /// Closes the dialog with OK; Enter does the same through AcceptButton, but only while the
        /// button is enabled.
        /// </summary>
        private readonly Button m_OK = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(210, 150, 75, 25) };

        public UnitCalcTool(DeviceAccess da, int ppr) : base(da)
        {
            m_nPPR = ppr;
            Text = My.Resources.Resources.TreeWizardTitle;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ClientSize = new Size(380, 185);
            m_Units.Items.AddRange(new object[] { My.Resources.Resources.Inches, My.Resources.Resources.Meters });
            // Index 0 is inches, which is what Calculate tests.
            m_Units.SelectedIndex = 0;
            Button cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(295, 150, 75, 25) };
            Controls.AddRange(new Control[] { m_Units, m_PerRevLabel, m_PerRev, m_PerUnitLabel, m_PerUnit, m_PulsesLabel, m_Result, m_OK, cancel });
            AcceptButton = m_OK;
            CancelButton = cancel;
            m_Units.SelectedIndexChanged += delegate { Calculate(); };
            m_PerRev.TextChanged += delegate { Calculate(); };
            m_PerUnit.TextChanged += delegate { Calculate(); };
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            // The labels and the result stay empty until this first run.
            Calculate();
        }

        /// <summary>Counts per unit = 4 x PPR / distance per revolution x distance per unit, within P708's range; OK only then.</summary>
        private void Calculate()
        {
            bool inches = m_Units.SelectedIndex == 0;
            m_PerRevLabel.Text = inches ? My.Resources.Resources.InchPerRev : My.Resources.Resources.MeterPerRev;
            m_PerUnitLabel.Text = inches ? My.Resources.Resources.InchesPerUnit : My.Resources.Resources.MetersPerUnit;
            CachedParameter counts = GetCachedParameter(0, CountsPerUnitParam);
            double perRev, perUnit;
            // Disabled first, so every early return leaves OK off.
            m_OK.Enabled = false;
            // Text that is not a number, or a zero or negative distance, clears both result lines.
            if (!double.TryParse(m_PerRev.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out perRev) || perRev <= 0 ||
                !double.TryParse(m_PerUnit.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out perUnit) || perUnit <= 0)
            {
                m_PulsesLabel.Text = m_Result.Text = "";
                return;
            }
            // Example: a PPR of 1024 and 0.5 inch per revolution give 4 × 1024 / 0.5 = 8192 counts
            // per inch.
            double perDistance = 4.0 * m_nPPR / perRev;
            m_PulsesLabel.Text = string.Format(inches ? My.Resources.Resources.PulsePerInch : My.Resources.Resources.PulsePerMeter, perDistance.ToString("F2"));
            // With 0.25 inch per unit, 8192 × 0.25 = 2048; Math.Round sends exact halves to the
            // even neighbour.
            double value = Math.Round(perDistance * perUnit);
            // The lower bound is never below 1, even if the parameter allows less.
            int min = Math.Max(1, counts.pi.nMinValue);
            // Out of range, the message shows the limits, OK stays off and the cached value keeps
            // its last stored value.
            if (value < min || value > counts.pi.nMaxValue)
            {
                m_Result.Text = string.Format(My.Resources.Resources.CountPerUnitRange, min, counts.pi.nMaxValue);
                return;
            }
            // Goes only into the cached parameter that this form reads through GetCachedParameter.
            counts.SetInternalValue((int)value);
            // Shows the value read back from the cache, not the double just computed.
            m_Result.Text = counts.pi.strName + ": " + counts.InternalValue;
            m_OK.Enabled = true;
        }
    }
}
