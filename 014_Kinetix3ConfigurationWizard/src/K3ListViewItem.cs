using System.Windows.Forms;

namespace Kinetix3_Configuration_Wizard
{
    /// <summary>
    /// A row of a K3ListView: the expand symbol, the parameter name, its value and its units, tied to the
    /// K3Parameter that fills and writes it.
    /// </summary>
    public class K3ListViewItem : ListViewItem
    {
        public K3Parameter K3Param;
        public K3ControlType ControlType = K3ControlType.Text;
        public readonly bool IsGroup;

        public K3ListViewItem(int level, string name, string units, bool isGroup)
            : base(new string[] { isGroup ? "+" : "", new string(' ', 4 * level) + name, "", units })
        {
            IsGroup = isGroup;
        }

        public string GetValueString()
        {
            return SubItems[2].Text;
        }

        public void SetValueString(string value)
        {
            SubItems[2].Text = value;
        }
    }
}
