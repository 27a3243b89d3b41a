/*
 * Shows the page's status items as a checkbox tree and matches tree nodes to the page's K3Statuses
 * by position, both at top level and inside groups. On construction, each parameter that is not
 * hidden checks its node, and the code recurses into groups. When the user ticks a parent node,
 * its state is copied to its children. When the user ticks a child, the parent's state is worked
 * out again from its siblings. On OK, each node's check state is written back as the inverse of
 * IsHidden, and SetupStatusHidden runs only if some parameter changed.
 */
using System;
using System.Windows.Forms;

namespace Kinetix3_Configuration_Wizard
{
    public partial class K3SetupStatusForm : Form
    {                
        /// <summary>
        /// Set while the code itself walks the tree during load or save, so AfterCheck ignores any
        /// check events raised then.
        /// </summary>
        bool m_isInitFlag;
        /// <summary>
        /// Set while a child's change is updating its parent, and m_isParentNode is set while a
        /// parent's change is copied to its children; each flag stops the other direction's
        /// handler, so a cascade goes only one level.
        /// </summary>
        bool m_isChildNode;
        bool m_isParentNode ;
        K3Page m_currentPage;
        public K3SetupStatusForm( K3Page page)
        {
            InitializeComponent();

            Text = Kinetix3_Configuration_Wizard.My.Resources.Resources.StatusSetup;
            OkBton.Text = Kinetix3_Configuration_Wizard.My.Resources.Resources.OK;
            CancelBtn.Text = Kinetix3_Configuration_Wizard.My.Resources.Resources.Cancel;

            m_currentPage = page;
            InitTreeViewStatus();
        }
        /// <summary>
        /// Nodes start unchecked, so hidden parameters and their whole subtree stay unchecked.
        /// Recursion happens only for the exact type K3ParameterGroup and only when its member
        /// count equals the node's child count.
        /// </summary>
        void InitTreeViewNode(TreeNode node, K3Parameter param)
        {
            K3ParameterGroup parametergroup;
            if (param.IsHidden == false)
            {
                node.Checked = true;

                if (param.GetType() == typeof (K3ParameterGroup))
                {
                    parametergroup = param as K3ParameterGroup;
                    if (node.Nodes.Count == parametergroup.GroupMembers.Count)
                    {
                        for (int i = 0; i < parametergroup.GroupMembers.Count; i++)
                        {
                            InitTreeViewNode(node.Nodes[i], parametergroup.GroupMembers[i]);
                        }
                    }
                }
            }
        }
        void InitTreeViewStatus()
        {
            m_isInitFlag = true;

            // Matching is by index; if the page has fewer statuses than there are top-level nodes,
            // nothing is checked.
            if (m_currentPage.K3Statuses.Count >= StatusTreeView.Nodes.Count)
            {
                for (int i = 0; i < StatusTreeView.Nodes.Count; i++)
                {
                    InitTreeViewNode(StatusTreeView.Nodes[i], m_currentPage.K3Statuses[i]);
                }
            }
            m_isInitFlag = false;
        }
        /// <summary>
        /// Example: unchecking one child while a sibling stays checked leaves the parent checked;
        /// the parent clears only when its last checked child is cleared.
        /// </summary>
        void ProcessNodeGroup(TreeNode node, bool bCheck)
        {
            if (bCheck == true)
            {
                node.Checked = true;
            }
            else 
            {
                for (int i = 0; i < node.Nodes.Count; i++)
                {
                    if (node.Nodes[i].Checked == true)
                    {
                        node.Checked = true;
                        return;
                    }
                }

                node.Checked = false;
            }
        }
        private void StatustreeView_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (m_isInitFlag == true)
            {
                return;
            }

            if (e.Node.Nodes.Count != 0)
            {                
                if (m_isChildNode == true)
                {
                    return;
                }

                m_isParentNode = true;
                for (int i = 0; i < e.Node.Nodes.Count; i++)
                {
                    // Each assignment raises AfterCheck for that child, and m_isParentNode makes
                    // those calls return at once.
                    e.Node.Nodes[i].Checked = e.Node.Checked;
                }
                m_isParentNode = false;
            }
            else 
            {
                if (m_isParentNode == true)
                {
                    return;
                }
                if (e.Node.Parent != null)
                {
                    m_isChildNode = true;
                    // Setting the parent's Checked raises AfterCheck on the parent, and
                    // m_isChildNode stops that from overwriting the siblings.
                    ProcessNodeGroup(e.Node.Parent, e.Node.Checked);
                    m_isChildNode = false;

                }
                   
            }            
        }
        /// <summary>
        /// Returns true if this parameter or any matched descendant changed. Example: a checked
        /// node whose parameter has IsHidden true gets IsHidden set to false, and the method
        /// returns true.
        /// </summary>
        bool SetSatusItemHidden( TreeNode node, K3Parameter param)
        {
            bool bReturnValue = false;

            if (node.Checked == param.IsHidden)
            {
                param.IsHidden = !node.Checked;
                bReturnValue = true;
            } 

            if (param.GetType() == typeof(K3ParameterGroup))
            {
                K3ParameterGroup parametergroup;
                parametergroup = param as K3ParameterGroup;
                if (node.Nodes.Count == parametergroup.GroupMembers.Count)
                {
                    for (int i = 0; i < parametergroup.GroupMembers.Count; i++)
                    {
                        // The recursive call runs before the flag test, so every member is written
                        // even after a change has already been found.
                        bool returnValue = SetSatusItemHidden(node.Nodes[i], parametergroup.GroupMembers[i]);
                        if (bReturnValue == false)
                        {
                            bReturnValue = returnValue;
                        }
                    }
                }
            }

            return bReturnValue;
        }
        bool SetStatusListHidden()
        {

            bool bRt = false;
            m_isInitFlag = true;
            if (m_currentPage.K3Statuses.Count >= StatusTreeView.Nodes.Count)
            {
                for (int i = 0; i < StatusTreeView.Nodes.Count; i++)
                {
                    bool b = SetSatusItemHidden(StatusTreeView.Nodes[i], m_currentPage.K3Statuses[i]);
                    if (bRt == false)
                    {
                        bRt = b;
                    }
                }
            }
            m_isInitFlag = false;
            return bRt;
        }
        private void OkBtn_Click(object sender, EventArgs e)
        {
            // The page is refreshed only when a visibility changed; the form closes either way.
            if (SetStatusListHidden() == true)
            {
                m_currentPage.SetupStatusHidden();
            }
            this.Close();
        }

          
    }
}
