using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SylaTec;
using PF755_StartupWizard.PF755_DateTimeResources;

namespace PF755_StartupWizard
{
    /// <summary>
    /// Dialog of the date and time page: the user picks one of the drive's time zones; the custom zone
    /// (TimeZoneID -1) takes its offset from UTC here, its daylight rules stay as the drive holds them.
    /// </summary>
    public class PF755_DateTime_SetTimeZone : Form
    {
        private ComboBox m_Zones = new ComboBox();
        private NumericUpDown m_Bias = new NumericUpDown();
        private List<PF755_DateTime.TimeZoneListItem> m_List;
        private RA_TIME_ZONE_DATA m_Custom;

        public PF755_DateTime_SetTimeZone(RA_TIME_ZONE_DATA customTimeZone, List<PF755_DateTime.TimeZoneListItem> timeZones, short activeIndex)
        {
            m_Custom = customTimeZone;
            m_List = timeZones;
            Text = PF755_DateTime_Page2.SetTimeZone;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ClientSize = new Size(360, 110);
            m_Zones.DropDownStyle = ComboBoxStyle.DropDownList;
            m_Zones.SetBounds(10, 10, 340, 21);
            foreach (PF755_DateTime.TimeZoneListItem item in timeZones)
                m_Zones.Items.Add(item.TimeZoneName);
            m_Zones.SelectedIndexChanged += delegate { m_Bias.Enabled = IsCustom; };
            Controls.Add(new Label { Text = PF755_DateTime_Page2.CustomBias, Bounds = new Rectangle(10, 42, 250, 20) });
            m_Bias.SetBounds(270, 40, 80, 20);
            m_Bias.Minimum = -720;
            m_Bias.Maximum = 720;
            m_Bias.Value = customTimeZone.StandardBias;
            Controls.Add(m_Zones);
            Controls.Add(m_Bias);
            m_Zones.SelectedIndex = activeIndex < timeZones.Count ? activeIndex : -1;
            m_Bias.Enabled = IsCustom;
            AcceptButton = DialogButton.Add(this, PF755_DateTime_Page2.OK, DialogResult.OK, 190, 75);
            CancelButton = DialogButton.Add(this, PF755_DateTime_Page2.Cancel, DialogResult.Cancel, 275, 75);
        }

        private bool IsCustom
        {
            get { return m_Zones.SelectedIndex >= 0 && m_List[m_Zones.SelectedIndex].TimeZoneID == -1; }
        }

        /// <summary>The chosen zone's index in the drive's list; for the custom zone also its data.</summary>
        public void GetSelection(out RA_TIME_ZONE_DATA timeZone, out short index, out bool isCustom)
        {
            timeZone = m_Custom;
            timeZone.StandardBias = (short)m_Bias.Value;
            index = (short)m_Zones.SelectedIndex;
            isCustom = IsCustom;
        }
    }
}
