using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Collections.Generic;
using ZenmeTro;
using SylaTec;

namespace SylaTec
{

    /// <summary>
    /// Summary description for WizardPage.
    /// </summary>
    [ToolboxItem(false),
    DefaultProperty("TreeItemText")]
    public class WizardPage : UserControl
    {
        /// <summary>
        /// Together with WizardPageShown, this blocks Finish until the page has actually been
        /// displayed.
        /// </summary>
        protected bool mustShowToFinish = false;  //defaults to false except if explicitly set to true

        protected WizardPage parentWizardPage;
        protected WizardPage backWizardPage;
        protected WizardPage nextWizardPage;
        protected TreeWizardForm wizardForm;
        protected bool wizardPageLoaded = false;
        protected bool wizardPageShown = false;
        protected bool pageHasErrors = false;
        protected int portNumber = 0;
        protected bool busyUpdatingWizardErrorState = false;

        protected string treeItemText = "Undefined Page";
        protected bool canShow = true;
        private Container components = null;
        private bool m_ShowToolBar = false;
        

        //event to update the wizardpage header
        public event EventHandler WizardPageRemoved;

        /// <summary>
        /// While this is set, TreeItemText gets a trailing "*".
        /// </summary>
        protected bool m_bDirty = false;

        public WizardPage()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
        }

        public WizardPage(string treeItemText)
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

            TreeItemText = treeItemText;
        }

        public WizardPage(TreeWizardForm theWizardFormWithTheDeviceAccessObject)
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

            if (theWizardFormWithTheDeviceAccessObject == null)
            {
                // Both checks run before the form is stored, so every page built this way has a
                // form with a DeviceAccess at construction time.
                throw new ArgumentNullException("theWizardFormWithTheDeviceAccessObject", My.Resources.WizardControlsResource.page_bad_API);
            }

            if (theWizardFormWithTheDeviceAccessObject.DeviceAccessObj == null)
            {
                throw new ArgumentNullException("theWizardFormWithTheDeviceAccessObject", My.Resources.WizardControlsResource.page_bad_DA);
            }

            wizardForm = theWizardFormWithTheDeviceAccessObject;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // WizardPage
            // 
            this.Name = "WizardPage";
            this.Size = new System.Drawing.Size(400, 272);
            this.ResumeLayout(false);
        }
        #endregion

        [Browsable(true),
        Description("whether to show the tool bar holding the print button"),
        DefaultValue(false)]
        public bool ShowToolBar
        {
            get { return m_ShowToolBar; }
            set { m_ShowToolBar = value; }
        }

        [Browsable(false)]
        public TreeWizardForm Wizard
        {
            [DebuggerStepThrough]
            get { return wizardForm; }
            [DebuggerStepThrough]
            set { wizardForm = value; }
        }



        [Browsable(false)]
        public ZenmeTro.DeviceAccess DeviceAccessObj
        {
            [DebuggerStepThrough]
            get
            {
                if (Wizard != null) 
                    return Wizard.DeviceAccessObj;
                return null;
            }
        }

        /// <summary>
        /// These pass-throughs need Wizard to be set; they dereference it without a null check.
        /// </summary>
        public TreeWizardErrorProvider WizardErrorProvider
        {
            [DebuggerStepThrough]
            get { return Wizard.WizardErrorProvider; }
        }

        public ErrorProvider WizardInfoProvider
        {
            [DebuggerStepThrough]
            get { return Wizard.WizardInfoProvider; }
        }


        public ToolTip WizardToolTip
        {
            get { return Wizard.WizardToolTip; }
        }

        [Browsable(false)]
        public bool WizardPageLoaded
        {
            get { return wizardPageLoaded; }
        }


        [Browsable(false)]
        public bool WizardPageShown
        {
            get { return wizardPageShown; }
            set { wizardPageShown = value; }
        }

        [Category("Appearance"),
        Description("Sets the tree item text shown for this page"),
        Localizable(true)]
        public string TreeItemText
        {
            get
            {
                if (m_bDirty)
                    return treeItemText + "*";

                return treeItemText;
            }
            // A null value is ignored and the previous text is kept.
            set { if (value != null) treeItemText = value; }
        }

        [Category("Behavior"),
        Description("Sets whether this page can be shown via Next/Back/Navigation tree")]
        public bool CanShow { get { return canShow; } set { canShow = value; } }

        [Category("Behavior"),
        Description("Sets whether this page must be shown before the Finish button can be enabled.")]
        public bool MustShowToFinish
        {
            get { return mustShowToFinish; }
            set { mustShowToFinish = value; }
        }


        //calls the TreeWizardForm to have all values for this page set to within range
        //returns WriteResult to record any failures to write values
        //This method will be called before CanFinish() and before handling OnBackButton() and OnNextButton()
        //If a derived class needs to do customized writes to device then override ApplyChanges()
        public virtual WriteResult ApplyChanges()
        {
            WriteResult res = new WriteResult();

            // A page that has never loaded has no edits, so an empty result with no errors is
            // returned.
            if (!WizardPageLoaded)
            {
                return res;
            }

            res = Wizard.WriteParameterControl(this);


            // The dirty mark stays while any write fails, so the "*" remains on the tree item.
            if (!res.HasAnyErrors)
                Dirty = false;

            return res;

        }


        //derived classes can override to check page's conditions against MustShowPage and other conditions
        //return true if Finish is Enabled
        //default is to Enable Finish button if there are no Error Indicator icons showing
        //methodwill be overloaded based upon pages categories
        public virtual bool CanFinish(bool showUI)
        {

            //we may have this if the dif does not check range for activity 
            if (MustShowToFinish && !WizardPageShown)
                return false;

            bool hasError = WizardErrorProvider.DoesPageHaveError(this);

            return !hasError;

        }

        //default is to baseclass is to call the Wizard object to check any parameter controls on the page
        //if there are no parameter controls on the page then the pagte has no legality to enforce
        //and will blanket return True
        //derived classes can override to do customized checks
        //If you override this method youwill need to invoke
        //Wizard.IsParameterControlLegal  and or
        //Wizard.IsLegalParameterValue  as needed
        public virtual bool IsPageLegal()
        {

            // A page that has not loaded yet always counts as illegal.
            if (!WizardPageLoaded)
            {
                return false;
            }

            //call the wizard page to see if any parameter controls on the page are illegal
            bool isLegal = Wizard.IsParameterControlLegal(this);

            return isLegal;
        }

        public bool Dirty
        {
            get { return m_bDirty; }
            set
            {
                // The tree text is refreshed only on a real change, since TreeItemText depends on
                // this flag. This uses wizardForm, so it must be set first.
                bool changed = value != m_bDirty;
                m_bDirty = value;
                if (changed)
                    wizardForm.UpdateNavTreeItemTextForPage(this);
            }
        }

        //default base class method returns any pnding changes for this page
        //from the Wizard

        public virtual ArrayList GetPendingChanges()
        {

            return Wizard.GetParameterControlPendingChanges(this);
        }



        public virtual ArrayList GetAppliedChanges()
        {
            ArrayList temp = new ArrayList();

            temp.AddRange(Wizard.GetParameterControlAppliedChanges(this));

            return temp;
        }



        //grouping by NotUsed is deprecated.
        //this will default to GroupPendingChanges(ArrayList pendingChanges)
        //provided for backwards compatibility for controls that overload GroupPendingChanges(huh, ArrayList pendingChanges)
        public virtual bool GroupPendingChanges(string NotUsed, ArrayList pendingChanges)
        {
            return GroupPendingChanges(pendingChanges);
        }

        public virtual bool GroupPendingChanges(ArrayList pendingChanges)
        {
            // Null returns false. An empty list returns true and is left unchanged, with no header
            // and no blank line.
            if (pendingChanges == null)
            {
                return false;
            }

            if (pendingChanges.Count < 1)
            {
                return true;
            }

            //format the arraylist output
            for (int i = 0; i < pendingChanges.Count; i++)
            {
                string temp = pendingChanges[i] as string;
                if (temp != null)
                {
                    pendingChanges[i] = temp.Insert(0, My.Resources.WizardControlsResource.space_indent);
                }

            }
            // A blank line is added after each page's group, and the header goes in at index 0
            // only when the page has tree text.
            pendingChanges.Add(string.Empty);

            if (treeItemText.Length < 1)
            {
                //if we don't have a tree item, we don't have to show the title
                return true;
            }

            // format the header added with the changes
            pendingChanges.Insert(0, string.Format(My.Resources.WizardControlsResource.wizard_step, treeItemText));

            return true;
        }


        //this function should be overdloaded for every instance of this base class by the end user
        //the base class will set wizardPageLoaded to true; derived classes should 
        //overide this function to init ther own parameters
        //Most classes will call the TreeWizardForm's ParameterRefresh control to update all paramete controls on the page
        //Call base.RefreshPageParameters to refresh all page parameters after doing any page specific parameters cache management

        //alias for RefreshPageParameters - deprecated...use InitializePageParameters instead
        public virtual void InitializePageParameters()
        {
            Wizard.NotifyDeviceContextSet(this);
        }

        /// <summary>
        /// Parameter ids are collected from every parameter control on the page, then each is
        /// refreshed through the wizard cache.
        /// </summary>
        public virtual void RefreshPageParameters()
        {
            InitializePageParameters();
            
            List<ParameterID> ids = new List<ParameterID>();
            RefreshControlsParameters(this, ref ids);


            foreach (ParameterID id in ids)
            {
                Wizard.RefreshAndGetCachedParameter(id);
            }
        }

        public virtual void RemovePageControlsFromCachedParameters()
        {
            if (WizardPageRemoved != null)
                WizardPageRemoved(this, new EventArgs());
        }

        public void RefreshControlsParameters(Control ctrl, ref List<ParameterID> parameterIDs)
        {

            List<IParameterControl> controls;
            RADrvAPIForm.GetParameterControlsInControl(ctrl, out controls);
            foreach (IParameterControl current in controls)
            {
                parameterIDs.AddRange(current.GetUsedParameterIDs());
            }
        }

        //stub function to provide a method to format a page to print
        //derived classes should overide this to refresh device parameters everytime the user decides to print

        //the derived class needs to have a printDocutemt available as a member and needs provide a PrintPageEventHandler
        //to the printDocument object prior to printing
        public virtual void PrintDocumentPage(object sender, PrintPageEventArgs e)
        {
        }


        protected override void OnLoad(EventArgs e)
        {
            //this cannot be done for DesignTime, this needs DeviceAccessObj to be true.
            //we were getting errors for this (saying wizardForm was null or whatever) from the designer view...
            if (!this.DesignMode)
                InitializePageParameters();

            wizardPageLoaded = true;

            base.OnLoad(e);

        }

        protected override void OnLeave(EventArgs e)
        {
            // Only called for its side effects; the result is ignored.
            IsPageLegal();
            base.OnLeave(e);
        }

        //derived classes can override for any functionality while pages show, this happens after it is showed
        //which is why we have On**Show() and On**Unshow() functions
        public virtual void OnPageShow() { }
        //derived classes can override for any functionality while pages show, this happens before being unshown
        public virtual void OnPageUnshow() { }



        //derrived class can override for any actionst hat need to be taken should the wizard be cancelled
        //at the moment basecalss it does nothing
        public virtual void OnWizardCancel() { }

    }
}
