// Stand-in for the third-party tree control (Infragistics.Win.UltraWinTree), written for this suite:
// the node, selection and image collections.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>The child nodes of the tree or of a node, over the TreeView's own collection.</summary>
    public class TreeNodesCollection : IEnumerable
    {
        private readonly TreeNodeCollection m_Inner;

        internal TreeNodesCollection(TreeNodeCollection inner) { m_Inner = inner; }

        internal TreeNodeCollection Inner { get { return m_Inner; } }

        public int Count { get { return m_Inner.Count; } }

        public UltraTreeNode this[int index] { get { return (UltraTreeNode)m_Inner[index]; } }

        public UltraTreeNode Add(UltraTreeNode node)
        {
            m_Inner.Add(node);
            // Images set before the node joined the tree are drawn now.
            UltraTree tree = node.TreeView as UltraTree;
            if (tree != null) tree.ImagesChanged();
            return node;
        }

        public void Clear() { m_Inner.Clear(); }

        public IEnumerator GetEnumerator()
        {
            // A copy, so callers may add or remove nodes while looping.
            UltraTreeNode[] nodes = new UltraTreeNode[m_Inner.Count];
            m_Inner.CopyTo(nodes, 0);
            return nodes.GetEnumerator();
        }
    }

    /// <summary>The selected nodes: the TreeView selects one node at most.</summary>
    public class SelectedNodesCollection
    {
        private readonly List<UltraTreeNode> m_Nodes = new List<UltraTreeNode>();

        internal SelectedNodesCollection(TreeNode node)
        {
            UltraTreeNode oNode = node as UltraTreeNode;
            if (oNode != null) m_Nodes.Add(oNode);
        }

        public int Count { get { return m_Nodes.Count; } }

        public UltraTreeNode this[int index] { get { return m_Nodes[index]; } }
    }

    /// <summary>Images drawn left of a node's text, first to last; an Image or an Icon each.</summary>
    public class ImagesCollection
    {
        private readonly List<Image> m_Images = new List<Image>();
        private readonly UltraTreeNode m_Owner;

        internal ImagesCollection(UltraTreeNode owner) { m_Owner = owner; }

        public int Count { get { return m_Images.Count; } }

        public int Add(object image)
        {
            Icon icon = image as Icon;
            Image img = icon != null ? icon.ToBitmap() : image as Image;
            if (img == null) throw new ArgumentException("An Image or an Icon is expected.", "image");
            m_Images.Add(img);
            Changed();
            return m_Images.Count - 1;
        }

        public void RemoveAt(int index)
        {
            m_Images.RemoveAt(index);
            Changed();
        }

        public void Clear()
        {
            if (m_Images.Count == 0) return;
            m_Images.Clear();
            Changed();
        }

        internal List<Image> Items { get { return m_Images; } }

        private void Changed()
        {
            UltraTree tree = m_Owner.TreeView as UltraTree;
            if (tree != null) tree.ImagesChanged();
        }
    }
}
