/*
 * Binds drive parameters to list rows and carries each read and write between a row and the drive.
 * The base class handles integers; subclasses change mostly how a value is shown and parsed:
 * scaled decimals, text packed two characters an address, a positive number stored as text, a
 * choice of fixed values, and a group of other parameters. Values are read from the drive each
 * time a row is refreshed. A write is checked, sent, and only when the drive accepts it does the
 * row refresh and Written fire.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;
using ZenmeTro;

namespace Kinetix3_Configuration_Wizard
{
    /// <summary>
    /// Tells the list how to edit a row's value: as free text, or by picking one of an enum
    /// parameter's texts.
    /// </summary>
    public enum K3ControlType
    {
        Text,
        ComboBox
    }

    /// <summary>
    /// One drive parameter shown in a K3 list row: the base kind is an integer value shown as the drive formats it.
    /// A write that succeeds refreshes the row and raises Written.
    /// </summary>
    public class K3Parameter
    {
        protected DeviceAccess m_da;
        protected int m_number;
        protected K3ListViewItem m_item;
        /// <summary>
        /// The drive's description of the parameter, read once when built: name, unit, range and
        /// decimal digits.
        /// </summary>
        protected structFullParameterInfo m_info;

        public ParamAccessType AccessCtrlType = ParamAccessType.ReadOnly;
        public ParamUnitType UnitType = ParamUnitType.NoUnit;
        public string Unit = "";
        /// <summary>
        /// Div and Scale are used only by the decimal subclass; the wizard sets them from the unit
        /// manager.
        /// </summary>
        public int Div = 1;
        public double Scale = 1.0;
        /// <summary>
        /// Hidden items are left out of the status list and skipped by the periodic refresh.
        /// </summary>
        public bool IsHidden;
        public event OperationHandler Written;

        public K3Parameter(DeviceAccess da)
        {
            m_da = da;
        }

        /// <summary>
        /// When the caller passes no row, one is made at level 0 and handed back through item; a
        /// row passed in keeps its indentation.
        /// </summary>
        public K3Parameter(DeviceAccess da, int number, ParamAccessType access, ref K3ListViewItem item, ParamUnitType unitType) : this(da)
        {
            m_number = number;
            AccessCtrlType = access;
            UnitType = unitType;
            m_da.GetFullParameterDescription(0, number, out m_info);
            Unit = m_info.strUnit ?? "";
            item = item ?? new K3ListViewItem(0, "", "", false);
            item.K3Param = this;
            // Appends to what the row already holds, such as the four spaces of indent of a
            // level-1 member.
            item.SubItems[1].Text += m_info.strName;
            m_item = item;
        }

        public int Number { get { return m_number; } }
        public K3ListViewItem Item { get { return m_item; } }

        public int Value
        {
            // Each read goes to the drive; nothing is cached.
            get { int v; m_da.GetParameterValue(0, m_number, out v); return v; }
        }

        public virtual string ValueString
        {
            get { string s; m_da.GetParameterEngineerValueString(0, m_number, out s); return s; }
        }

        public virtual string MinValueStr { get { return Format(m_info.nMinValue); } }
        public virtual string MaxValueString { get { return Format(m_info.nMaxValue); } }

        protected virtual string Format(int raw)
        {
            return raw.ToString();
        }

        /// <summary>Reads a text held two characters an address (high byte first) in count addresses from number on.</summary>
        public void ProcessReadStrParam(int number, int count, ref string text)
        {
            // Example: count 2 with addresses holding 0x4142 and 0x4300 gives "ABC" once the
            // trailing NUL is trimmed.
            char[] chars = new char[count * 2];
            for (int i = 0; i < count; i++)
            {
                int v;
                m_da.GetParameterValue(0, number + i, out v);
                chars[2 * i] = (char)((v >> 8) & 0xFF);
                chars[2 * i + 1] = (char)(v & 0xFF);
            }
            text = new string(chars).TrimEnd('\0', ' ');
        }

        public virtual ParamWriteResult WriteParamValue(string text)
        {
            int raw;
            // Integers are parsed with the current culture; anything else is rejected before the
            // drive is touched.
            if (!int.TryParse(text, out raw))
                return ParamWriteResult.ErrorIntFormat;
            return WriteRaw(raw);
        }

        public virtual bool WriteParamValue(int index)
        {
            // Only the enum kind takes an index; the others refuse it.
            return false;
        }

        protected ParamWriteResult WriteRaw(int raw)
        {
            // Checks run in this order, so a read-only parameter reports Failure even when out of
            // range; the bounds are inclusive and come from the stored description.
            if (AccessCtrlType == ParamAccessType.ReadOnly)
                return ParamWriteResult.Failure;
            if (raw < m_info.nMinValue)
                return ParamWriteResult.LessThanMin;
            if (raw > m_info.nMaxValue)
                return ParamWriteResult.MoreThanMax;
            // Any nonzero reply from the drive counts as failure, and Written is then not raised.
            if (m_da.SetParameterValue(0, m_number, raw) != 0)
                return ParamWriteResult.Failure;
            OnWritten();
            return ParamWriteResult.Success;
        }

        protected void OnWritten()
        {
            // The row is refreshed before handlers run, so they read the value now on the drive.
            Refresh();
            if (Written != null)
                Written(this);
        }

        /// <summary>Shows the drive's value and the units in the row.</summary>
        public virtual void Refresh()
        {
            if (m_item == null)
                return;
            m_item.SetValueString(ValueString);
            m_item.SubItems[3].Text = Unit;
        }
    }

    /// <summary>A value shown as raw * Scale / Div with as many decimals as Div has zeros.</summary>
    public class K3ParameterFloat : K3Parameter
    {
        public K3ParameterFloat(DeviceAccess da, int number, ParamAccessType access, ref K3ListViewItem item, ParamUnitType unitType)
            : base(da, number, access, ref item, unitType)
        {
            // Example: two decimal digits give Div 100; the wizard may later replace Div and Scale
            // for unit kinds.
            Div = (int)Math.Pow(10, m_info.descriptorAttributes.nParameterDecimalDigits);
        }

        public override string ValueString { get { return Format(Value); } }

        protected override string Format(int raw)
        {
            // Example: raw 1234 with Scale 1 and Div 100 gives 12.34, shown with two decimals
            // since the decimal count is Log10(Div) rounded.
            return (raw * Scale / Div).ToString("F" + (int)Math.Round(Math.Log10(Div)));
        }

        public override ParamWriteResult WriteParamValue(string text)
        {
            double v;
            // Parsed in the current culture, the same one ToString uses above, so a shown value
            // reads back unchanged.
            if (!double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out v))
                return ParamWriteResult.ErrorDecimalFormat;
            // Inverse of Format: 12.345 with Div 100 and Scale 1 gives 1234.5, which Math.Round
            // takes to the even 1234; the result then goes through the checks of WriteRaw.
            return WriteRaw((int)Math.Round(v * Div / Scale));
        }
    }

    /// <summary>A text of up to two characters an address, held in AddressCount addresses.</summary>
    public class K3ParameterString : K3Parameter
    {
        public int AddressCount;

        public K3ParameterString(DeviceAccess da, int number, int addressCount, ParamAccessType access, ref K3ListViewItem item, ParamUnitType unitType)
            : base(da, number, access, ref item, unitType)
        {
            AddressCount = addressCount;
            // Text parameters show no unit even when the drive description has one.
            Unit = "";
        }

        public override string ValueString
        {
            get { string s = ""; ProcessReadStrParam(m_number, AddressCount, ref s); return s; }
        }

        public override ParamWriteResult WriteParamValue(string text)
        {
            // Length is checked before access, so overlong text reports a format error even on a
            // read-only parameter.
            if (text.Length > AddressCount * 2)
                return ParamWriteResult.ErrorStringFormat;
            if (AccessCtrlType == ParamAccessType.ReadOnly)
                return ParamWriteResult.Failure;
            // Short text is padded with NULs, which ProcessReadStrParam trims off on reading; each
            // address takes the first of its two characters in the high byte.
            string s = text.PadRight(AddressCount * 2, '\0');
            for (int i = 0; i < AddressCount; i++)
                if (m_da.SetParameterValue(0, m_number + i, (s[2 * i] << 8) | s[2 * i + 1]) != 0)
                    return ParamWriteResult.Failure;
            OnWritten();
            return ParamWriteResult.Success;
        }
    }

    /// <summary>A number above zero held as text (a user unit scale).</summary>
    public class K3ParameterStringFloat : K3ParameterString
    {
        public K3ParameterStringFloat(DeviceAccess da, int number, int addressCount, ParamAccessType access, ref K3ListViewItem item, ParamUnitType unitType)
            : base(da, number, addressCount, access, ref item, unitType)
        {
        }

        public void ProcessReadFloatStr(ref string text)
        {
            text = ValueString;
        }

        public override ParamWriteResult WriteParamValue(string text)
        {
            double v;
            // Only a number above zero in the current culture passes; the text as typed, not a
            // reformatted number, is what gets stored, after the base write checks its length.
            if (!double.TryParse(text, out v) || v <= 0)
                return ParamWriteResult.ErrorFloatStrFormat;
            return base.WriteParamValue(text);
        }
    }

    /// <summary>A choice among fixed values, each with its text, edited in the list's combo box.</summary>
    public class K3ParameterEnum : K3Parameter
    {
        readonly int[] m_values;
        readonly string[] m_texts;

        public K3ParameterEnum(DeviceAccess da, int number, int[] values, string[] texts, ParamAccessType access, ref K3ListViewItem item)
            : base(da, number, access, ref item, ParamUnitType.NoUnit)
        {
            m_values = values;
            m_texts = texts;
            // item is not null here, since the base constructor fills it in when none is passed.
            item.ControlType = K3ControlType.ComboBox;
        }

        /// <summary>
        /// -1 when the drive holds a value that is not in the list.
        /// </summary>
        public int SelectIndex { get { return Array.IndexOf(m_values, Value); } }

        /// <summary>
        /// An unlisted value is shown as its raw number.
        /// </summary>
        public override string ValueString { get { int i = SelectIndex; return i < 0 ? Value.ToString() : m_texts[i]; } }

        public void GetComboBoxList(List<string> list)
        {
            list.AddRange(m_texts);
        }

        public override bool WriteParamValue(int index)
        {
            // The index is the combo box position, matching the text and value arrays by position;
            // an out-of-range index and a failed write both give false.
            return index >= 0 && index < m_values.Length && WriteRaw(m_values[index]) == ParamWriteResult.Success;
        }
    }

    /// <summary>A titled group of parameters whose rows the list shows or hides by double click.</summary>
    public class K3ParameterGroup : K3Parameter
    {
        public List<K3Parameter> GroupMembers = new List<K3Parameter>();

        /// <summary>
        /// A group has no drive number or description; its row is made with the "+" expand symbol
        /// when none is passed.
        /// </summary>
        public K3ParameterGroup(DeviceAccess da, string name, ref K3ListViewItem item) : base(da)
        {
            item = item ?? new K3ListViewItem(0, name, "", true);
            item.K3Param = this;
            m_item = item;
        }

        public override string ValueString { get { return ""; } }

        public override void Refresh()
        {
            // Only members whose rows are currently in a list are read.
            foreach (K3Parameter p in GroupMembers)
                if (p.Item.ListView != null)
                    p.Refresh();
        }

        /// <summary>Shows the rows of the members that are not hidden below the group's row, or removes them when shown.</summary>
        public void ProcessExpandCollapse(ref K3ListView listView)
        {
            // Expands when no member row is in any list, else collapses. Example: a collapsed
            // group at row 3 with two members that are not hidden inserts them at rows 4 and 5 and
            // shows "-".
            bool expand = !GroupMembers.Exists(p => p.Item.ListView != null);
            m_item.SubItems[0].Text = expand ? "-" : "+";
            int at = m_item.Index;
            foreach (K3Parameter p in GroupMembers)
            {
                if (!expand)
                    listView.Items.Remove(p.Item);
                else if (!p.IsHidden)
                {
                    // Pre-increment keeps the members in their list order directly below the group
                    // row.
                    listView.Items.Insert(++at, p.Item);
                    p.Refresh();
                }
            }
        }
    }
}
