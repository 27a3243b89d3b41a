/*
 * Offers to fix a failed parameter write by editing the parameter that holds the failed
 * parameter's minimum. Init finds that limiting parameter from the failed parameter's offline
 * description. It then builds the button and label texts that describe it. Only after these fields
 * are set does it call the base class's Init.
 */
using System;
using ZenmeTro;
using RADrvAPIDT;
using AdcAuditorWizard;

namespace AdcAuditorWizard.WriteSolutions
{
    [System.Runtime.InteropServices.ComVisible(false)]
    public class AdjustLimitMin : AdjustLimit
    {
        public AdjustLimitMin()
        {
        }

        public override void Init(WriteFailureItem itemFailure)
        {
            SylaTec.WizardPage wizPage;
            SylaTec.RADrvAPIForm wizForm;
            SylaTec.RADrvAPIForm.GetWizardAPIFormAndPage(this, out wizForm, out wizPage);
            m_effectedParameter = itemFailure.Parameter;
            m_form = (AdcAuditorForm)wizForm;
            m_page = (WriteErrSolPage)wizPage;
            m_deviceAccess = (DeviceAccessAdcDt)wizForm.DeviceAccessObj;

			int min = 0;

			structFullParameterOfflineInfo info;
			m_deviceAccess.OfflineDA.GetFullParameterOfflineDescription(m_effectedParameter, out info);
			// nMinParameterInstance gives the limiting parameter's number. For example, a failed
			// parameter on port 3 with nMinParameterInstance 42 gives limiting parameter 42 on
			// port 3, with the same type.
			min =  info.nMinParameterInstance;

            m_limitingParameter = new ParameterID(m_effectedParameter.Port, min, m_effectedParameter.Type);

            SylaTec.CachedParameter cp = wizForm.GetCachedParameter(m_limitingParameter);

            m_buttonText = string.Format(AdcAuditorWizard.Properties.Resources.AdjustLimitEditParmButton, m_limitingParameter.Number);
			string strEngValue="";
			// A non-zero result only shows the device's last error in a message box. Init still
			// goes on to build the label and call base.Init.
			if (m_deviceAccess.OfflineDA.ConvertParameterInternalValueToEngineer(m_limitingParameter, (Int32)info.nValue, out strEngValue) != 0)
			{
				System.Windows.Forms.MessageBox.Show(AdcAuditorWizard.Properties.Resources.Error_Add_Detail + m_deviceAccess.OfflineDA.LastError, AdcAuditorWizard.Properties.Resources.Err_Convert_internal_to_Eng);
			}
            m_LabelText = string.Format(AdcAuditorWizard.Properties.Resources.AdjustLimitLabelMin, m_limitingParameter.Number, info.strName.Trim(), strEngValue, cp.pi.strName.Trim());

            base.Init (itemFailure);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AdjustLimitMin));
            this.SuspendLayout();
            resources.ApplyResources(this, "$this");
            this.Name = "AdjustLimitMin";
            this.ResumeLayout(false);
        }
    }
}
