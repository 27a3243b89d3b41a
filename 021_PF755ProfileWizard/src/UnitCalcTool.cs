using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using SylaTec;
using PF755ProfileWizard.PF755_HomeCommonPage;

namespace PF755ProfileWizard
{
    /// <summary>
    /// Counts per unit calculator of the homing page: from the encoder's pulses per revolution (four counts a pulse)
    /// and the user units one motor revolution travels, the counts per user unit (P1215), kept in its own cache
    /// until the page takes it on OK.
    /// </summary>
    public class UnitCalcTool : RADrvAPIForm
    {
        private const int CountsPerUnitParam = 1215;
        private readonly TreeWizardForm m_Wizard;
        private ParameterID m_EncoderPPR;
        private readonly Label m_PPRLabel = new Label();
        private readonly TextBox m_UnitsPerRev = new TextBox();
        private readonly Label m_Result = new Label();

        public UnitCalcTool(DeviceAccess da, TreeWizardForm wizard, ParameterID encoderPPR) : base(da)
        {
            m_Wizard = wizard;
            m_EncoderPPR = encoderPPR;
            Text = My.Resources.PF755_HomeCommon_Page2.UnitCalcTitle;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ClientSize = new Size(380, 130);
            m_PPRLabel.SetBounds(10, 10, 360, 20);
            Controls.Add(new Label { Text = My.Resources.PF755_HomeCommon_Page2.UnitsPerRev, Bounds = new Rectangle(10, 38, 250, 20) });
            m_UnitsPerRev.SetBounds(270, 36, 100, 20);
            m_UnitsPerRev.Text = "1";
            m_UnitsPerRev.TextChanged += delegate { Calculate(); };
            m_Result.SetBounds(10, 66, 360, 20);
            Button ok = new Button { Text = My.Resources.PF755_HomeCommon_Page2.OK, DialogResult = DialogResult.OK, Bounds = new Rectangle(210, 95, 75, 25) };
            Button cancel = new Button { Text = My.Resources.PF755_HomeCommon_Page2.Cancel, DialogResult = DialogResult.Cancel, Bounds = new Rectangle(295, 95, 75, 25) };
            Controls.AddRange(new Control[] { m_PPRLabel, m_UnitsPerRev, m_Result, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
            PF755_HomeCommon_Page home = wizard.GetPage("PF755_HomeCommon_Page") as PF755_HomeCommon_Page;
            if (home != null)
            {
                home.OnParamaterIDChangeEvent += delegate(object sender, PF755_HomeCommon_Page.ParameterIDEventArgs e) { m_EncoderPPR = e.ParameterID; };
            }
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            Calculate();
        }

        /// <summary>Counts per unit = 4 x PPR / units per revolution; an entry that is no positive number leaves it as it was.</summary>
        private void Calculate()
        {
            int ppr = m_Wizard.GetCachedParameter(m_EncoderPPR).InternalValue;
            m_PPRLabel.Text = string.Format(My.Resources.PF755_HomeCommon_Page2.PulsesPerRev, ppr);
            double unitsPerRev;
            CachedParameter counts = GetCachedParameter(0, CountsPerUnitParam);
            if (double.TryParse(m_UnitsPerRev.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out unitsPerRev) && unitsPerRev > 0)
            {
                counts.SetInternalValue((int)Math.Round(4.0 * ppr / unitsPerRev));
            }
            m_Result.Text = string.Format(My.Resources.PF755_HomeCommon_Page2.CountsPerUnit, counts.InternalValue);
        }
    }
}
