/*
 * Encoder 0 settings page that packs three combo box indexes into bit fields of parameter 233 on
 * port 0 and unpacks them again. OnPageShow refreshes parameters and splits the cached value into
 * the combos. ApplyChanges merges the combos back into that cached value and then hands off to the
 * base class. OnPageUnshow calls ApplyChanges unless the wizard was cancelled.
 */
using System.Windows.Forms;
using ZenmeTro;
using SylaTec;

namespace PF700S_StartupWizard
{
    public partial class PF700S2_Encoder0ConfigPage : WizardPage
    {
        public PF700S2_Encoder0ConfigPage()
        {
            InitializeComponent();
        }


        protected override void OnLoad(System.EventArgs e)
        {
            if (DesignMode)
            {
                base.OnLoad(e);
                return;
            }

            CachedParameter p233CachedParameter = Wizard.GetCachedParameter(0, 233);
            var p233 = p233CachedParameter.pi.nValue;

            base.OnLoad(e);
        }

        public override WriteResult ApplyChanges()
        {
            if (!WizardPageShown)
            {
                // Combos that were never filled from the cache are not merged into it.
                return new WriteResult();
            }

            var p233 = Wizard.GetCachedParameter(0, 233).pi.nValue;

            // Each field is cleared, then ORed with its index; bits outside 0x0F, 0x30 and 0x1C00,
            // such as bit 7 bound to the radio button, keep their cached value. Example: indexes
            // 5, 2 and 3 on a cached 0 give 0x005 | 0x020 | 0xC00 = 0xC25.
            p233 &= ~0xf;
            p233 |= (encoder0InputFilterTimeComboBox.SelectedIndex);

            p233 &= ~0x30;
            p233 |= (encoder0MultiplierAndDirectionComboBox.SelectedIndex << 4);

            p233 &= ~0x1c00;
            p233 |= (encoder0FIRFilterComboBox.SelectedIndex << 10);

            CachedParameter p233CachedParameter = Wizard.GetCachedParameter(0, 233);
            p233CachedParameter.SetInternalValue(p233);

            return base.ApplyChanges();
        }

        public override void OnPageShow()
        {
            Cursor.Current = Cursors.WaitCursor;

            RefreshPageParameters();

            CachedParameter p233CachedParameter = Wizard.GetCachedParameter(0, 233);
            var p233 = p233CachedParameter.pi.nValue;

            // The masks match the combo sizes: 16 filter-time items for bits 0-3, 4 items for bits
            // 4-5 and 8 FIR items for bits 10-12.
            encoder0InputFilterTimeComboBox.SelectedIndex = (p233 & 0xf);
            encoder0MultiplierAndDirectionComboBox.SelectedIndex = (p233 & 0x30) >> 4;
            encoder0FIRFilterComboBox.SelectedIndex = (p233 & 0x1C00) >> 10;

            Cursor.Current = Cursors.Default;
        }

        /// <summary>
        /// Once cancel sets this it stays set, so later unshows skip ApplyChanges but still clear
        /// Dirty.
        /// </summary>
        private bool closeClicked = false;

        public override void OnWizardCancel()
        {
            closeClicked = true;

            base.OnWizardCancel();
        }

        public override void OnPageUnshow()
        {
            if (!closeClicked)
            {
                ApplyChanges();
            }

            Dirty = false;
        }

        private void advancedButton_Click(object sender, System.EventArgs e)
        {
            if (advancedGroupBox.Visible == true)
            {
                advancedGroupBox.Visible = false;
                advancedButton.Text = My.Resources.PF700S2_Encoder0ConfigPage2.Advanced;
            }
            else
            {
                advancedGroupBox.Visible = true;
                advancedButton.Text = My.Resources.PF700S2_Encoder0ConfigPage2.Standard;
            }
        }
    }
}
