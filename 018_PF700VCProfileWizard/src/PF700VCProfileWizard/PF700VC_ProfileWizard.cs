using System;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec;
using PF700VCProfileWizard.PF700VC_StepPage;
using PF700VCProfileWizard.PF700VC_HomeCommonPage;
using PF700VCProfileWizard.PF700VC_TuneSummaryPage;
using PF700VCProfileWizard.PF700VC_WelcomePage;
using PF700VCProfileWizard.PF700VC_MonitorPage;
using System.Drawing;
using System.Reflection;
using System.Threading;
using System.Configuration;

namespace PF700VCProfileWizard
{
    
    /// <summary>
    /// Page order is fixed: welcome at 0, homing at 1, steps 1..16 at 2..17, summary at 18, pending
    /// changes at 19 and the monitor at 20 only when online. GetPage(18) and the step page index
    /// math depend on this order.
    /// </summary>
    [WizardType(WizardTypes.Application)]
    [WizardDescTip("PF700VCProfileWizard.Properties.Resources", typeof(PF700VC_ProfileWizard))]
    [SupportedClientVersion("5.02,-1,-1,2.00")]
    [SupportedProtocols(ProtocolFlags.Serial | ProtocolFlags.TCPIP)]
    [SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2)]
    [CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "19:1.0")]

    public class PF700VC_ProfileWizard : TreeWizardForm
    {
        private bool m_bInitFailed = false;                 // true if exception hit during initialization
        public AllStepsInformation StepsInformation = null;
        public string WizardDescription
        {
            get { return My.Resources.Resources.WizardDescription; }
        }
        public string WizardToolTips
        {
            get { return My.Resources.Resources.WizardToolTips; }
        }
        // graphical representation of our profile.  
        //   (This form will be used to edit StepsInformation, which drives what's shown in this graph.)
        public GraphControl StepsGraph = new GraphControl();

        public PF700VC_ProfileWizard(DeviceAccess DA) : base(DA)
        {
            try
            {
                Text = My.Resources.Resources.TreeWizardTitle;               // title bar text

                AddPage(new PF700VC_Welcome_Page());
                AddPage(new PF700VC_HomeCommon_Page());

                // Step numbers are 1-based and run to 16, so step N lands at page index N + 1.
                for (int Step = 1; Step <= 16; Step++)
                {
                    AddPage(new PF700VC_Step_Page(Step));
                }

                AddPage(new PF700VC_TuneSummary_Page());
                AddPage(new PendingChangesPage());

                // monitor page... only show if unit is online
                bool bDriveOnline;
                // Both the call must return 0 (success) and the drive must report online; if the
                // query fails, the monitor page is left out.
                if (DeviceAccessObj.IsDeviceOnline(out bDriveOnline) == 0 &&
                    bDriveOnline)
                {
                    AddPage(new PF700VC_Monitor_Page());
                }
            }
            catch(Exception e)
            {
                // Set before rethrowing so the flag reflects the failure even though construction
                // does not finish.
                m_bInitFailed = true;
                throw e;
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            if (DesignMode) { base.OnLoad(e); return; }

            try
            {
                // form init for our string list objects
                StepsInformation = new AllStepsInformation(this);
                // Subscribed before the explicit call further down, which reuses this handler to
                // size the graph and position the step pages.
                StepsInformation.StepExecutionOrder_Change += new EventHandler(StepsInformation_StepExecutionOrder_Change);

                // graph info init
                StepsGraph.NumberOfSteps = 1;
                StepsGraph.Allow_Y_Dragging = false;
                StepsGraph.Allow_X_Dragging = false;
                StepsGraph.Dock = DockStyle.Fill;
                StepsGraph.StepChangeEvent += StepsGraph_StepChangeEvent;

                StepsGraph.Y_AxisTitle = My.Resources.Resources.Velocity;

                // add column widths to subtract from width of graph.
                Label tempLab = new Label();
                // These two label lines become rows 0 and 1; the EditControl calls with row
                // indices 0 and 1 depend on this order.
                StepsGraph.AddLineOfControls(typeof(Label), My.Resources.Resources.StepType, tempLab.PreferredHeight);
                StepsGraph.AddLineOfControls(typeof(Label), My.Resources.Resources.Transition, tempLab.PreferredHeight);

                // get rid of action step clone column at far left.
                StepsGraph.ActionStepTitle = "";

                StepsGraph.EditControl(-1, 0, "TextAlign", System.Reflection.BindingFlags.SetProperty,
                                               new object[] { ContentAlignment.MiddleCenter });
                StepsGraph.EditControl(-1, 1, "TextAlign", System.Reflection.BindingFlags.SetProperty,
                                               new object[] { ContentAlignment.MiddleCenter });

                // Build Form
                base.OnLoad(e);

                // size trans column (trans column title in first column 
                int width = 0;
                Graphics g = Graphics.FromHwnd(Handle);
                try
                {
                    // The column width is the widest of all transition texts, each formatted with
                    // its longest likely argument, so no transition text is clipped.
                    width = (int)Math.Max(width, g.MeasureString(string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_Time_Blend,
                                                                                GetCachedParameter(portNumber, 724).piEng.strEngMaxValue),
                                                                   Font).Width);

                    width = (int)Math.Max(width, g.MeasureString(string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_DigIn, (6).ToString()), Font).Width);
                    width = (int)Math.Max(width, g.MeasureString(string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_EncAbs_IncBlend, GetCachedParameter(portNumber, 724).piEng.strEngMinValue),
                                                                   Font).Width);

                    int lastParamNumber;
                    // If the last parameter number cannot be read, 877 is used so the parameter
                    // level text still has a number to measure.
                    if (DeviceAccessObj.GetLastParameterNumber(portNumber, out lastParamNumber) != 0)
                        lastParamNumber = 877;

                    width = (int)Math.Max(width, g.MeasureString(string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_ParamLevel, lastParamNumber, ">",
                                                                   GetCachedParameter(portNumber, 725).piEng.strEngMinValue),
                                                                   Font).Width);

                    width = (int)Math.Max(width, g.MeasureString(My.Resources.PF700VC_Step_Page2.StepGraphTrans_End, Font).Width);
                    width = (int)Math.Max(width, g.MeasureString(My.Resources.PF700VC_Step_Page2.StepGraph_EndHoldPos, Font).Width);
                }
                finally
                {
                    g.Dispose();
                }
                // Measured widths are truncated to int, so a width of 87.6 becomes 87.
                StepsGraph.MinStepInfoWidth = width;

                // update steps graph for number of steps, and update position types
                StepsInformation_StepExecutionOrder_Change(null, null);

                UpdateSummaryColWidth();
            }
            catch (Exception e1)
            {
                m_bInitFailed = true;

                // bug fix: user was getting an error about not being able to 
                // draw the control during exception processing because the 
                // thread was trying to draw while closing => so we must Create control
                // before closing it.
                Control close = new Control();
                close.CreateControl();
                close.BeginInvoke(new ThreadStart(Close));
                throw e1;
            }

            // Reached only when no exception was thrown; the drive's last error text becomes the
            // message.
            if (m_bInitFailed)
            {
                // bug fix: user was getting an error about not being able to 
                // draw the control during exception processing because the 
                // thread was trying to draw while closing => so we must Create control
                // before closing it.
                Control close = new Control();
                close.CreateControl();
                close.BeginInvoke(new ThreadStart(Close));
                throw new Exception(DeviceAccessObj.LastError);
            }
        }

        /// <summary>
        /// Loads up to 16 saved summary widths; a missing key gives -1, and an unparsable value
        /// gives 0 because TryParse sets the out value to 0 when it fails.
        /// </summary>
        private void UpdateSummaryColWidth()
        {
            try
            {
                Configuration config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location);
                System.Collections.Generic.List<int> widths = new System.Collections.Generic.List<int>();
                for (int col = 0; col < 16; col++)
                {
                    int width = -1;
                    string key = "ColWidth" + col.ToString("00");
                    if (config.AppSettings.Settings[key] != null)
                    {
                        int.TryParse(config.AppSettings.Settings[key].Value, out width);
                    }
                    // Clamped to [-1, 800]: a saved "1200" becomes 800 and "-5" becomes -1.
                    width = Math.Min(width, 800);
                    width = Math.Max(width, -1);
                    widths.Add(width);
                }
                (GetPage(18) as PF700VC_TuneSummary_Page).SetColWidths(widths);
            }
            catch
            {
                // designer grandchild can't access grid.
            }
        }

        /// <summary>
        /// Only the first 9 columns are written, or fewer if the grid returns fewer; keys run from
        /// ColWidth00 to ColWidth08.
        /// </summary>
        private void UpdateConfigFileColWidths()
        {
            try
            {
                Configuration config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location);
                System.Collections.Generic.List<int> widths = (GetPage(18) as PF700VC_TuneSummary_Page).GetColWidths();
                for (int col = 0; col < 9 && col < widths.Count; col++)
                {
                    string key = "ColWidth" + col.ToString("00");
                    // A key missing from the file is added; otherwise the existing value is
                    // overwritten.
                    if (config.AppSettings.Settings[key] == null)
                    {
                        config.AppSettings.Settings.Add(key, widths[col].ToString());
                    }
                    else
                    {
                        config.AppSettings.Settings[key].Value = widths[col].ToString();
                    }
                }
                config.Save();
            }
            catch
            {
                // designer grandchild can't access grid.
            }
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
            // Widths are saved after the base close handling has run, while the summary page can
            // still be reached through GetPage(18).
            UpdateConfigFileColWidths();
        }

        private void StepsGraph_StepChangeEvent(object sender, CurrentStepChange e)
        {
            StepInfo stepinfo = StepsInformation.GetStepInExecutionOrder(e.NewStep);
            // A null result means the graph's step has no step in execution order, so nothing is
            // selected.
            if (stepinfo == null) { return; }
            // Maps a step number to its page, e.g. step 1 goes to index 2 and step 16 goes to
            // index 17. The page changes only if it differs, to avoid resetting the page already
            // shown.
            if (Pages.IndexOf(CurrentPage) != 2 + stepinfo.Step - 1)
                 SetCurrentPage(2 + stepinfo.Step - 1);
        }

        public override bool RefreshPages()
        {
            // Cached step values are dropped first so the pages refresh against current data.
            StepsInformation.InvalidateValues();

            // Parameters 80 and 53 are re-read before the base refresh so that the step pages see
            // current values.
            UpdatePositioningAllowed();
            return base.RefreshPages();
        }

        /// <summary>
        /// Checks legality of each step page and reports any errors.  
        /// (Only do during finish, because of performance behavior.)
        /// </summary>
        public void CheckLegalForAllSteps()
        {
            foreach (WizardPage page in Pages)
            {
                // Only step pages are checked; the result is ignored because each page reports its
                // own errors.
                if (page as PF700VC_Step_Page != null)
                {
                    page.IsPageLegal();
                }
            }
        }

        /// <summary>
        /// Refreshes the positioning allowed params so we can read values in the step pages.
        /// </summary>
        public void UpdatePositioningAllowed()
        {
            this.RefreshAndGetCachedParameter(portNumber, 80);
            this.RefreshAndGetCachedParameter(portNumber, 53);
        }

        private void StepsInformation_StepExecutionOrder_Change(object sender, EventArgs e)
        {
            // The graph shows only executed steps, so its step count follows the execution order
            // rather than the 16 pages.
            StepsGraph.NumberOfSteps = StepsInformation.NumberOfExecutedSteps;

            foreach (WizardPage page in Pages)
            {
                if (page as PF700VC_Step_Page != null)
                {
                    (page as PF700VC_Step_Page).UpdateStepsGraph();
                }
            }

            // set 'excluded' step text format to center so things don't get
            // messed up when it is converted to a graph step.
            StepsGraph.EditControl(-1, 0, "TextAlign", System.Reflection.BindingFlags.SetProperty,
                                           new object[] { ContentAlignment.MiddleCenter });
            StepsGraph.EditControl(-1, 1, "TextAlign", System.Reflection.BindingFlags.SetProperty,
                                           new object[] { ContentAlignment.MiddleCenter });
        }
    }
}
