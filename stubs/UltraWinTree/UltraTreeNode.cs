// Stand-in for the third-party tree control (Infragistics.Win.UltraWinTree), written for this suite:
// a node of UltraTree, a WinForms TreeNode with a key, left images, enabling and selection.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeNode : TreeNode
    {
        private readonly TreeNodesCollection m_Nodes;
        private readonly ImagesCollection m_LeftImages;
        private bool m_Enabled = true;

        public UltraTreeNode()
        {
            m_Nodes = new TreeNodesCollection(base.Nodes);
            m_LeftImages = new ImagesCollection(this);
        }

        /// <summary>The node's key, kept as the TreeNode's Name.</summary>
        public string Key
        {
            get { return Name; }
            set { Name = value; }
        }

        public new TreeNodesCollection Nodes { get { return m_Nodes; } }

        public ImagesCollection LeftImages { get { return m_LeftImages; } }

        /// <summary>A disabled node is greyed and cannot be selected.</summary>
        public bool Enabled
        {
            get { return m_Enabled; }
            set
            {
                m_Enabled = value;
                ForeColor = value ? Color.Empty : SystemColors.GrayText;
            }
        }

        /// <summary>Removes the node with no select events; a removed selected node leaves the tree with no selection.</summary>
        public new void Remove()
        {
            UltraTree tree = TreeView as UltraTree;
            bool selected = IsSelected;
            if (tree != null) tree.m_Removing = true;
            try
            {
                base.Remove();
                if (selected) tree.SelectedNode = null;
            }
            finally
            {
                if (tree != null) tree.m_Removing = false;
            }
        }

        /// <summary>Setting True selects the node in its tree (raising the select events), False clears the selection.</summary>
        public bool Selected
        {
            get { return IsSelected; }
            set
            {
                if (TreeView == null) return;
                if (value) TreeView.SelectedNode = this;
                else if (IsSelected) TreeView.SelectedNode = null;
            }
        }
    }
}
