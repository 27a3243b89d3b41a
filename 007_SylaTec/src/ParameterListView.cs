using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace SylaTec
{
    /// <summary>
    /// Displays the enumerated values of a single parameter, either as check boxes for each bit
    /// of a bit field parameter or as a selectable list for an enumerated parameter.
    /// </summary>
    [ToolboxBitmap(typeof(ParameterCheckBox), "ParameterListView.bmp")]
    [Designer(typeof(ParameterListViewDesigner))]
    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [DefaultProperty("ParameterID")]
    public class ParameterListView : ListView, IParameterControl, ICollapsibleControl
    {
        private string m_Error;
        private bool m_bReadOnly;
        protected bool keepFocusWhenInvalid;
        protected bool bHasWrittenValue;
        private bool m_bDoesGetUpdates;
        private bool m_bAttachedToWizardRemove;
        private bool m_bProgramaticallyUpdatingValue;
        private RADrvAPIForm apiForm;
        private WizardPage wizardPage;
        private bool bIsInitialized;
        private bool m_bBitEnumerated;
        private int m_nNumBits;
        private int m_nValue;
        private bool m_bItemsLoaded;
        private bool m_bUpdating_NonRecursive;
        private string m_AuxError;

        private bool bSizeChangeNonRecursive;
        private bool m_bShowingToolTip;

        private ParameterID m_parameterID = new ParameterID();
        protected bool hideReserved = true;
        protected Dictionary<int, string> m_OverrideEnums = new Dictionary<int, string>();

        /********************************Public Members*******************************/

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new View View
        {
            get { return View.Details; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Browsable(false)]
        public new bool CheckBoxes
        {
            get { return true; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Browsable(false)]
        public new bool FullRowSelect
        {
            get { return true; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ColumnHeaderCollection Columns
        {
            get { return null; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ColumnHeaderStyle HeaderStyle
        {
            get { return ColumnHeaderStyle.None; }
        }

        /// <summary>
        /// This is angled to the BitEnumerated flag to determine whether we hide the selection or not on focus losses.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new bool HideSelection
        {
            get { return m_bBitEnumerated; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new SortOrder Sorting
        {
            get { return SortOrder.None; }
        }

        [Browsable(false), Description("The parameter number this ParameterListView is for."),
        DefaultValue(m_nDefaultParameterID)]
        public int ParameterNumber
        {
            get { return m_parameterID.Number; }
            set
            {
                if (value != m_parameterID.Number)
                {
                    Uninitialize();
                    m_parameterID = new ParameterID(m_parameterID.Port, value, m_parameterID.Type);

                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        }

        [Description("The port number the parameter number this ParameterListView is for."),
        Browsable(false), DefaultValue(m_nDefaultPort)]
        public int PortNumber
        {
            get { return m_parameterID.Port; }
            set
            {
                if (value != m_parameterID.Port)
                {
                    Uninitialize();
                    m_parameterID = new ParameterID(value, m_parameterID.Number, m_parameterID.Type);

                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        }

        [Description("The parameter that this ParameterTextBox is for.")]
        public ParameterID ParameterID
        {
            get { return m_parameterID; }
            set
            {
                if (!m_parameterID.Equals(value))
                {
                    Uninitialize();
                    m_parameterID = value;

                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        }

        [Description("extra error for this control")]
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string AuxiliaryError
        {
            get
            {
                return m_AuxError;
            }
            set
            {
                if (value == null)
                    m_AuxError = "";
                else
                    m_AuxError = value;

                if (SDKForm != null && SDKForm.WizardErrorProvider != null)
                {
                    if (!String.IsNullOrEmpty(m_AuxError))
                        SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                    else
                        SDKForm.WizardErrorProvider.SetError(this, m_Error);
                }
            }
        }

        private void SetError(string error)
        {
            m_Error = error;
            if (SDKForm != null && SDKForm.WizardErrorProvider != null)
            {
                if (!String.IsNullOrEmpty(m_AuxError))
                    SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                else
                    SDKForm.WizardErrorProvider.SetError(this, error);
            }
        }

        public bool ReadOnly
        {
            get { return m_bReadOnly; }
            set
            {
                if (value != m_bReadOnly)
                {
                    m_bReadOnly = value;

                    if (m_bReadOnly)
                    {
                        BackColor = SystemColors.Control;
                        foreach (ListViewItem item in Items)
                        {
                            item.BackColor = SystemColors.Control;
                        }
                    }
                    else
                    {
                        BackColor = SystemColors.Window;
                        foreach (ListViewItem item in Items)
                        {
                            item.BackColor = SystemColors.Window;
                        }
                    }
                }
            }
        }

        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                if (apiForm == null)
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
                return apiForm;
            }
        }

        [Browsable(false)]
        public WizardPage WizardPage
        {
            get
            {
                if (wizardPage == null)
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
                return wizardPage;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public int Value
        {
            get
            {
                return m_nValue;
            }
            set
            {
                if (m_nValue != value)
                {
                    int original = m_nValue;
                    m_nValue = value;
                    UpdateControlFromValue();
                    IsValid();

                    if (IsApplyCancelMode)
                        return;

                    bool success = UpdateCachedParameterFromValue();

                    if (SDKForm.IsImmediateCommit)
                    {
                        if (!success)
                        {
                            m_nValue = original;
                            UpdateControlFromValue();
                            IsValid();
                        }
                        else
                            bHasWrittenValue = true;
                    }
                }
            }
        }

        protected bool IsApplyCancelMode
        {
            get; set;
        }

        protected int OriginalValue
        {
            get; set;
        }

        private const int m_nDefaultPort = 0;
        private const int m_nDefaultParameterID = 0;

        public ParameterListView()
        {
            // Required for Windows.Forms Class Composition Designer support
            InitializeComponent();

            base.View = View.Details;
            base.CheckBoxes = true;
            base.FullRowSelect = true;

            ColumnHeader h1 = new ColumnHeader(); h1.DisplayIndex = 0;
            ColumnHeader h2 = new ColumnHeader(); h2.DisplayIndex = 1;
            ColumnHeader h3 = new ColumnHeader();

            base.Columns.AddRange(new ColumnHeader[] { h2, h1, h3 });

            // ParameterListView
            MultiSelect = false;
            base.HeaderStyle = ColumnHeaderStyle.None;
            base.HideSelection = !m_bBitEnumerated;
            base.Sorting = SortOrder.None;

            ShowItemToolTips = false;
        }
        protected override void OnSizeChanged(EventArgs e)
        {
            if (bSizeChangeNonRecursive)
                return;

            bSizeChangeNonRecursive = true;

            try
            {
                if (base.DesignMode)
                {
                    base.Columns[0].Width = 0;
                    base.Columns[1].Width = 0;
                    base.Columns[2].Width = 0;

                    base.OnSizeChanged(e);
                    bSizeChangeNonRecursive = false;
                    return;
                }

                if (base.Columns.Count > 2)
                {
                    if (m_bBitEnumerated)
                    {
                        base.Columns[0].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
                        base.Columns[1].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
                        base.Columns[2].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
                    }
                    else
                    {
                        base.Columns[2].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);

                        int n = base.Columns[2].Width;
                        base.Columns[2].Width = Math.Max(ClientSize.Width - 4, n);
                    }
                }

                base.OnSizeChanged(e);
            }
            finally
            {
                bSizeChangeNonRecursive = false;
            }
        }
        protected override void OnItemSelectionChanged(ListViewItemSelectionChangedEventArgs e)
        {
            if (!m_bBitEnumerated && m_bItemsLoaded && !m_bUpdating_NonRecursive && !m_bReadOnly)
            {
                int original = m_nValue;
                UpdateValueFromControl();
                IsValid();
                bool success = UpdateCachedParameterFromValue();

                if (SDKForm.IsImmediateCommit)
                {
                    if (!success)
                    {
                        m_nValue = original;
                        UpdateControlFromValue();
                        IsValid();
                    }
                    else
                        bHasWrittenValue = true;
                }

                UpdateDisplayString();
            }

            base.OnItemSelectionChanged(e);
        }

        protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
        {
            if (!IsValid() && keepFocusWhenInvalid)
                e.Cancel = true;

            base.OnValidating(e);
        }

        protected override void OnItemChecked(ItemCheckedEventArgs e)
        {
            if (m_bBitEnumerated && m_bItemsLoaded && !m_bUpdating_NonRecursive)
            {
                int original = m_nValue;
                UpdateValueFromControl();
                IsValid();
                bool success = UpdateCachedParameterFromValue();

                if (SDKForm.IsImmediateCommit)
                {
                    if (!success)
                    {
                        m_nValue = original;
                        UpdateControlFromValue();
                        IsValid();
                    }
                    else
                        bHasWrittenValue = true;
                }

                UpdateDisplayString();
            }

            base.OnItemChecked(e);
        }

        protected override void OnMouseHover(EventArgs e)
        {
            if (bIsInitialized && SDKForm.WizardToolTip != null && !m_bShowingToolTip && Enabled)
            {
                // Check what the current cursor is since the cursor needs to be taking into accout the where the parameter check box is on the screen.
                Point cursor = new Point(0, 0);
                Point cursorLoc = Cursor.Position;

                // Absolute location is the cursors location with respect to the screen.
                cursor.X += cursorLoc.X;
                cursor.Y += cursorLoc.Y;

                // We need to iterate through all the controls, all the way up the parent tree
                // until we find the screen (or the null parent), to get the cursor.
                for (Control next = this; next != null; next = next.Parent)
                {
                    cursor.X = cursor.X - next.Location.X;
                    cursor.Y = cursor.Y - next.Location.Y;
                }

                SDKForm.WizardToolTip.Show(m_parameterID.ToString(), this, cursor, SDKForm.WizardToolTip.AutoPopDelay);
                m_bShowingToolTip = true;
            }

            base.OnMouseHover(e);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            if (bIsInitialized && SDKForm.WizardToolTip != null)
            {
                SDKForm.WizardToolTip.Hide(this);
                m_bShowingToolTip = false;
            }

            base.OnMouseLeave(e);
        }


        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (bIsInitialized && SDKForm.WizardToolTip != null)
                SDKForm.WizardToolTip.Hide(this);

            base.OnMouseDown(e);
        }

        protected override void OnItemCheck(ItemCheckEventArgs ice)
        {
            if (m_bReadOnly && !m_bProgramaticallyUpdatingValue)
                ice.NewValue = ice.CurrentValue;

            base.OnItemCheck(ice);
        }

        public void Uninitialize()
        {
            if (base.DesignMode)
                return;

            // This can be null while the designer is loaded.
            if (SDKForm == null || m_parameterID.Number < 1 || SDKForm.DeviceAccessObj == null)
                return;

            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
                return;

            CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
            if (cp == null)
                return;

            if (SDKForm.WizardToolTip != null)
            {
                SDKForm.WizardToolTip.Hide(this);
            }

            if (m_bDoesGetUpdates)
            {
                cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                m_bDoesGetUpdates = false;
            }

            bIsInitialized = false;
        }

        /// <summary>
        /// this allows us to override the enum-text pairs that we get from the api
        /// </summary>
        public virtual bool SetEnumText(int Enum, string NewText)
        {
            bool ret = false;

            if (NewText == null || NewText == "")
            {
                if (m_OverrideEnums.ContainsKey(Enum))
                {
                    m_OverrideEnums.Remove(Enum);

                    ret = LoadEnumText(Enum);
                }
                return true;
            }

            if (m_OverrideEnums.ContainsKey(Enum))
                m_OverrideEnums[Enum] = NewText;
            else
                m_OverrideEnums.Add(Enum, NewText);

            ret = LoadEnumText(Enum);

            if (ret)
                OnSizeChanged(new EventArgs());

            return ret;
        }

        /// <summary>
        /// needs the enum value, not the index value
        /// </summary>
        public virtual int FindEnum(int Enum)
        {
            LoadItemsWithCountCheck();

            foreach (ListViewItem item in Items)
            {
                if ((int)item.Tag == Enum)
                    return item.Index;
            }

            return -1;
        }

        protected bool LoadItemsWithCountCheck()
        {
            if (Items.Count > 0)
                return true;

            return LoadItems();
        }

        /// <summary>
        /// gets the enum strings from the device
        /// </summary>
        public virtual bool LoadItems()
        {
            Items.Clear();

            if (base.DesignMode)
                return false;

            if (SDKForm == null)
                return false;

            if (SDKForm.DeviceAccessObj == null)
                return false;

            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
                return false;

            CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
            if (cp == null)
                return false;

            if (cp.pi.nMinValue < 0)
                return false;

            try
            {
                Cursor.Current = Cursors.WaitCursor;

                BeginUpdate();
                m_bUpdating_NonRecursive = true;
                ListViewItem item = null;

                if (m_bBitEnumerated)
                {
                    m_nNumBits = GetNumBits(cp);

                    // Go to max bit value.
                    int maxBit = GetMaxBitNumber(cp);

                    for (int i = 0; i <= maxBit; ++i)
                    {
                        int count = Items.Count;

                        string enumeratedText;
                        if (!TryGetEnumText(i, count, out enumeratedText))
                            enumeratedText = string.Format(BitNumber, i);

                        if (hideReserved && IsReservedText(enumeratedText))
                            continue;

                        item = Items.Add(" ");
                        item.Tag = i;
                        item.SubItems.Add("invalid");
                        item.SubItems.Add("invalid");

                        item.SubItems[1].Text = i.ToString();
                        item.SubItems[2].Text = enumeratedText;

                    }
                }
                else
                {
                    for (int i = cp.pi.nMinValue; i <= cp.pi.nMaxValue; ++i)
                    {
                        int count = Items.Count;
                        string enumText;

                        if (!TryGetEnumText(i, count, out enumText))
                        {
                            Items.Clear();

                            count = Items.IndexOf(Items.Add(cp.piEng.strEngValue));

                            Items[count].Tag = i;
                            SelectedIndices.Add(count);

                            throw new Exception(SDKForm.DeviceAccessObj.LastError);
                        }

                        item = Items.Add(" ");
                        item.Tag = i;
                        item.SubItems.Add("invalid");
                        item.SubItems.Add("invalid");
                        item.SubItems[1].Text = i.ToString();
                        item.SubItems[2].Text = enumText;
                    }
                }

                m_bItemsLoaded = true;
            }
            finally
            {
                EndUpdate();
                Cursor.Current = Cursors.Default;
                m_bUpdating_NonRecursive = false;
            }

            UpdateControlFromValue();
            return true;
        }

        private int GetNumBits(CachedParameter cp)
        {
            switch (cp.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvUint8:
                    return 8;

                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvUint16:
                    return 16;

                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvUint32:
                    return 32;
            }

            return 0;
        }

        private int GetMaxBitNumber(CachedParameter cp)
        {
            uint bits = (uint)GetNumBits(cp);

            for (int i = (int)(bits - 1); i >= 0; --i)
            {
                uint test = ((uint)1 << i);

                bool set = (cp.pi.nMaxValue & test) != 0;

                if (set)
                {
                    return i;
                }
            }

            return 0;
        }

        private bool IsReservedText(string enumText)
        {
            enumText = enumText.ToUpper().Trim();

            return enumText == "Reserved".ToUpper() ||
                    enumText == "사용안함".ToUpper() ||
                    enumText == "Réservé".ToUpper() ||
                    enumText == "保留".ToUpper() ||
                    enumText == "Reservado".ToUpper() ||
                    enumText == "Reserviert".ToUpper() ||
                    enumText == "Riservato".ToUpper() ||
                    enumText == "Gereserveerd".ToUpper() ||
                    enumText == "予約済み".ToUpper() ||
                    enumText == "Vyhrazeno".ToUpper() ||
                    enumText == "Rezerve".ToUpper() ||
                    enumText == "Zarezerw.".ToUpper() ||
                    enumText == "예약됨".ToUpper();
        }

        public virtual bool RemoveEnum(int Enum)
        {
            bool ret = false;

            int item = FindEnum(Enum);

            if (item >= 0)
            {
                Items.RemoveAt(item);
                ret = true;
            }

            return ret;
        }

        public virtual Size GetContentClientSize()
        {
            int maxWidth = 0;
            int totalHeight = 0;

            foreach (ListViewItem item in Items)
            {
                Rectangle rect = item.Bounds;
                maxWidth = Math.Max(rect.Width, maxWidth);
                totalHeight += item.Bounds.Height;
            }

            Size clientSize = new Size(maxWidth, totalHeight);
            Size wholeControlSize = SizeFromClientSize(clientSize);
            return wholeControlSize;
        }

        [Description("When true prevents the ParameterCheckBox from loosing focus if its value is invalid for the parameter it represents.")]
        public bool KeepFocusWhenInvalid
        {
            get
            {
                return keepFocusWhenInvalid;
            }
            set
            {
                keepFocusWhenInvalid = value;
            }
        }

        public virtual bool Initialize()
        {
            if (base.DesignMode)
                return false;

            if (bIsInitialized)
                return true;

            if (SDKForm == null)
                return false;

            if (m_parameterID.Port == -1)
                m_parameterID = new ParameterID(SDKForm.PortNumber, m_parameterID.Number, m_parameterID.Type);

            if (m_parameterID.Number < 1)
                return false;

            if (SDKForm.DeviceAccessObj == null)
                return false;

            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
                return false;

            m_bUpdating_NonRecursive = false;
            m_bShowingToolTip = false;

            CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
            if (cp == null)
                return false;

            if (cp.pi.nMinValue < 0)
                return false;

            switch (cp.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvUint32:
                    m_bBitEnumerated = true;
                    break;

                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                    m_bBitEnumerated = false;
                    break;

                default:
                    return false;
            }

            base.Columns[0].Width = 0;
            base.Columns[1].Width = 0;
            base.Columns[2].Width = 0;
            base.HideSelection = m_bBitEnumerated;

            if (!LoadItems())
                return false;

            m_nValue = cp.InternalValue;
            UpdateControlFromValue();

            IsValid();

            OnSizeChanged(new EventArgs());

            if (wizardPage != null && !m_bAttachedToWizardRemove)
            {
                wizardPage.WizardPageRemoved += new EventHandler(wizardPage_WizardPageRemoved);
                m_bAttachedToWizardRemove = true;
            }

            if (!m_bDoesGetUpdates)
            {
                cp.ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                m_bDoesGetUpdates = true;
            }

            bIsInitialized = true;
            return true;
        }

        /// <summary>
        /// writes the value to the parameter and returns if writes succeeded or not
        /// </summary>
        /// <seealso cref="WriteResult"/>
        public WriteResult WriteToParameter()
        {
            WriteResult allWriteResults = new WriteResult();

            if (!Enabled)
            {
                Trace.WriteLine(string.Format("Not writing parameter \"{0}\" because the control for it is disabled.", m_parameterID.Number));
                return allWriteResults;
            }

            if (m_bReadOnly)
                return allWriteResults;

            if (!bIsInitialized)
            {
                allWriteResults.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return allWriteResults;
            }

            if (!IsValid())
            {
                allWriteResults.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return allWriteResults;
            }

            allWriteResults = SDKForm.WriteInternalValueToParameter(m_nValue, m_parameterID);
            if (allWriteResults.HasAnyErrors)
            {
                SetError(String.Format(SylaTec.My.Resources.WizardControlsResource.write_string_error, m_nValue, m_parameterID.Number));
                allWriteResults.ControlWithError = this;
            }

            if (allWriteResults.HasAnySuccessfulWrites)
                bHasWrittenValue = true;

            return allWriteResults;
        }

        public bool IsValid()
        {
            if (Enabled && m_parameterID.Number < 1)
                return false;

            if (base.DesignMode)
                return true;

            if (!Enabled)
            {
                SetError("");
                return true;
            }

            if (SDKForm == null)
                return false;

            if (m_parameterID.Number < 1)
                return false;

            if (SDKForm.DeviceAccessObj == null)
                return false;

            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
                return false;

            bool isValid = SDKForm.IsParameterInternalValueLegal(m_nValue, m_parameterID);
            if (isValid)
                SetError("");
            else
            {
                CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
                if (cp == null)
                    return false;

                string range;

                range = String.Format(SylaTec.My.Resources.WizardControlsResource.val_AB_only_error, cp.piEng.strEngMinValue, cp.piEng.strEngMaxValue);
                SetError(range);
            }

            // We return false if we have an error (and we're enabled), which could be a warning from
            // this control that we are validating or an error from a control we are bound to.
            return isValid && string.IsNullOrEmpty(m_Error);
        }

        public virtual void DeviceContextSet()
        {
            if (m_parameterID.Number > 0)
                Initialize();
        }

        /// <summary>
        /// Gets all parameter / value pairs that this control will write when WriteToParameter is called.
        /// </summary>
        public ArrayList GetPendingChanges()
        {
            if (!bIsInitialized)
                return new ArrayList();

            if (!Enabled || (Enabled && m_parameterID.Number < 1) || m_bReadOnly)
                return new ArrayList();

            if (m_bBitEnumerated)
            {
                int mask = 1 << (m_nNumBits - 1);

                StringBuilder sb = new StringBuilder();

                for (int i = 0; i < m_nNumBits; ++i)
                {
                    sb.Append((mask & m_nValue) != 0 ? "1" : "0");
                    mask = (int)((uint)mask >> 1);
                }

                return SDKForm.GetPendingChangesForParameter(m_parameterID, sb.ToString());
            }
            else
            {
                if (SelectedItems.Count > 0)
                {
                    string text;

                    if (SDKForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, m_nValue, out text) == 0)
                        return SDKForm.GetPendingChangesForParameter(m_parameterID, text);

                    else
                        return new ArrayList();
                }
                else
                    return new ArrayList();
            }
        }

        public ArrayList GetAppliedChanges()
        {
            if (!bIsInitialized)
                return new ArrayList();

            if (bHasWrittenValue)
                return SDKForm.GetAppliedChangesForParameter(m_parameterID);
            else
                return new ArrayList();
        }


        public ParametersCollection GetUsedParameters()
        {
            ParametersCollection parameters = new ParametersCollection();

            if (!bIsInitialized)
                return parameters;

            parameters.Add(PortNumber, ParameterNumber);

            return parameters;
        }

        public List<ParameterID> GetUsedParameterIDs()
        {
            List<ParameterID> parameters = new List<ParameterID>();

            if (m_parameterID.IsValid)
                parameters.Add(m_parameterID);

            return parameters;
        }

        /********************************Protected Members*******************************/

        /// <summary>
        /// gets the enum text from the device
        /// </summary>
        protected virtual bool LoadEnumText(int Enum)
        {
            int item = FindEnum(Enum);
            if (item < 0)
                return false;

            string enumText;

            if (!TryGetEnumText(Enum, item, out enumText))
                return false;

            Items[item].SubItems[2].Text = enumText;
            return true;
        }

        protected virtual bool TryGetEnumText(int Enum, int ItemIndex, out string text)
        {
            text = string.Empty;

            if (SDKForm == null)
                return false;

            if (m_parameterID.Number < 1)
                return false;

            if (SDKForm.DeviceAccessObj == null)
                return false;

            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
                return false;

            if (m_OverrideEnums.ContainsKey(Enum))
            {
                text = m_OverrideEnums[Enum];
                return true;
            }

            if (m_bBitEnumerated)
            {
                if (SDKForm.DeviceAccessObj.GetEnumText(m_parameterID, Enum, out text) != 0)
                    return false;
            }
            else
            {
                if (SDKForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, Enum, out text) != 0)
                    return false;
            }

            return true;
        }


        protected void UpdateControlFromValue()
        {
            if (m_bUpdating_NonRecursive)
                return;

            m_bUpdating_NonRecursive = true;
            m_bProgramaticallyUpdatingValue = true;
            try
            {
                if (m_bBitEnumerated)
                {
                    foreach (ListViewItem lvi in Items)
                    {
                        if ((m_nValue & (0x01 << (int)lvi.Tag)) != 0)
                            lvi.Checked = true;
                        else
                            lvi.Checked = false;
                    }
                }
                else
                {
                    int index = -1;

                    foreach (ListViewItem lvi in Items)
                    {
                        if (m_nValue == (int)lvi.Tag)
                        {
                            index = Items.IndexOf(lvi);
                            break;
                        }
                    }

                    if (index >= 0)
                    {
                        SelectedIndices.Add(index); // Select the items that match the parameter value.
                        EnsureVisible(index);
                    }
                    else
                        SelectedIndices.Clear();
                }

                if (wizardPage != null && wizardPage.WizardPageLoaded &&
                    SDKForm != null && SDKForm.IsLoaded &&
                    !SDKForm.IsImmediateCommit)
                {
                    wizardPage.Dirty = true;
                }

                UpdateDisplayString();
            }
            finally
            {
                m_bProgramaticallyUpdatingValue = false;
                m_bUpdating_NonRecursive = false;
            }
        }

        protected void UpdateValueFromControl()
        {
            if (m_bUpdating_NonRecursive)
                return;

            m_bUpdating_NonRecursive = true;

            try
            {
                if (m_bBitEnumerated)
                {
                    m_nValue = 0;
                    int bitValue = 0;
                    foreach (ListViewItem item in Items)
                    {
                        if (item == null)
                            continue;

                        bitValue = item.Checked ? 0x01 : 0x00;
                        m_nValue += (bitValue << (int)item.Tag);
                    }
                }
                else
                {
                    if (SelectedItems.Count > 0)
                        m_nValue = (int)SelectedItems[0].Tag;
                    else
                        m_nValue = -1;
                }

                if (wizardPage != null && wizardPage.WizardPageLoaded &&
                    SDKForm != null && SDKForm.IsLoaded &&
                    !SDKForm.IsImmediateCommit)
                {
                    wizardPage.Dirty = true;
                }
            }
            finally
            {
                m_bUpdating_NonRecursive = false;
            }
        }

        protected bool UpdateCachedParameterFromValue()
        {
            if (m_bUpdating_NonRecursive)
                return true;

            if (IsApplyCancelMode)
                return false;

            m_bUpdating_NonRecursive = true;

            try
            {
                if (!bIsInitialized || m_nValue < 0 || !IsValid())
                    return false;

                CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);

                if (cp == null)
                    return false;

                bool retVal = cp.SetInternalValue(m_nValue);

                UpdateDisplayString();
                return retVal;
            }
            finally
            {
                m_bUpdating_NonRecursive = false;
            }
        }

        private void cp_ParameterValueChangeEvent(object sender, ParameterValueEventArgs PVEArgs)
        {
            if (m_nValue >= 0 && PVEArgs.InternalValue == m_nValue)
                return;

            Value = PVEArgs.InternalValue;
        }

        private void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            if (m_nValue >= 0 && e.ParameterValue_ID.InternalValue == m_nValue)
                return;

            Value = e.ParameterValue_ID.InternalValue;
        }

        private void wizardPage_WizardPageRemoved(object sender, EventArgs e)
        {
            Uninitialize();
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);

            if (m_parameterID.IsValid)
                IsValid();
        }

        public event EventHandler DisplayStringChanged;

        private string _displayString = String.Empty;

        /// <summary>
        /// The engineering text that represents the current value.
        /// </summary>
        public string DisplayString
        {
            get
            {
                return _displayString;
            }
            protected set
            {
                if (_displayString == value)
                    return;

                _displayString = value;
                OnDisplayStringChanged(EventArgs.Empty);
            }
        }

        protected void UpdateDisplayString()
        {
            string displyStr;
            SDKForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(ParameterID, this.Value, out displyStr);
            DisplayString = displyStr;
        }

        protected void OnDisplayStringChanged(EventArgs e)
        {
            if (null == DisplayStringChanged)
                return;

            DisplayStringChanged(this, e);
        }

        protected delegate void Action();

        public void ApplyChanges()
        {
            if (DesignMode)
                return;

            ExecuteWithApplyCancelModeSuspended(() =>
            {
                try
                {
                    // Validate BEGIN
                    CancelEventArgs validating = new CancelEventArgs();
                    OnValidating(validating);
                    if (validating.Cancel)
                        return;
                    // Validate END

                    if (!UpdateCachedParameterFromValue())
                        return;

                    OriginalValue = Value;
                }
                finally
                {
                    NotifySetErrorChange();
                }
            });
        }

        public void CancelChanges()
        {
            if (DesignMode)
                return;

            ExecuteWithApplyCancelModeSuspended(() =>
            {
                try
                {
                    Value = OriginalValue;
                }
                finally
                {
                    NotifySetErrorChange();
                }
            });
        }

        protected void NotifySetErrorChange()
        {
            OnDisplayStringChanged(EventArgs.Empty);
        }

        protected void ExecuteWithApplyCancelModeSuspended(Action action)
        {
            bool was = IsApplyCancelMode;
            IsApplyCancelMode = false;
            try
            {
                action();
            }
            finally
            {
                IsApplyCancelMode = was;
            }
        }

        bool IParameterControl.Focus()
        {
            return this.Focus();
        }

        public void SetApplyCancelMode(bool isApplyCancelMode)
        {
            IsApplyCancelMode = isApplyCancelMode;
            if (IsApplyCancelMode)
            {
                OriginalValue = Value;
            }
        }

        public string ToolTip
        {
            get
            {
                if (ParameterID == null)
                    return string.Empty;

                return this.ParameterID.ToString();
            }
        }

        #region Component Designer generated code
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool bDisp)
        {
            if (bDisp)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(bDisp);

            if (bDisp)
            {
                if (base.DesignMode || SDKForm == null || m_parameterID.Number < 1 || SDKForm.DeviceAccessObj == null)
                    return;

                if (m_parameterID.Port < 0 || m_parameterID.Port > 7)
                    return;

                CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
                if (cp == null)
                    return;

                if (m_bDoesGetUpdates)
                {
                    cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                    m_bDoesGetUpdates = false;
                }

                if (wizardPage != null && m_bAttachedToWizardRemove)
                {
                    wizardPage.WizardPageRemoved -= new EventHandler(wizardPage_WizardPageRemoved);
                    m_bAttachedToWizardRemove = false;
                }
            }
        }

        // Required by the Component Designer
        private System.ComponentModel.IContainer components = null;

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // lvEnums
            // 
            this.MultiSelect = false;
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("SylaTec.ParameterListView", typeof(ParameterListView).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        public static string BitNumber {
            get {
                return ResourceManager.GetString("BitNumber", resourceCulture);
            }
        }
        
        public static string Reserved {
            get {
                return ResourceManager.GetString("Reserved", resourceCulture);
            }
        }

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;
    }
}
