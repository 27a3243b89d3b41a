#region Using directives

using System.Collections;
using System.Windows.Forms.Design;

#endregion


namespace SylaTec
{
	/// <summary>
	/// Designer for the ParameterListView
	/// </summary>
	public class ParameterListViewDesigner : ControlDesigner
		{

		#region Methods

            /// <summary>
            /// The two selection collections are removed along with Items, so none of the three
            /// appears in the designer's property grid.
            /// </summary>
            protected override void PostFilterProperties (IDictionary properties)
            {
                // remove the Items collection from the designer's property grid

                properties.Remove ("Items");
                properties.Remove ("SelectedIndices");
                properties.Remove ("SelectedItems");

                base.PostFilterProperties(properties);
                return;
            }

        #endregion

		}
}
