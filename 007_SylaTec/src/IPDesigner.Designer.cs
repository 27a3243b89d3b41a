using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace SylaTec
{
	public class IPDesigner : ControlDesigner
	{
		public override SelectionRules SelectionRules
		{
			get
			{
				return SelectionRules.Moveable | SelectionRules.Visible
											   | SelectionRules.LeftSizeable | SelectionRules.RightSizeable;
			}
		}
	}// end designer class

}// end namespace
