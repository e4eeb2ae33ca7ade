// Stand-in for the third-party tree control (Infragistics.Win.UltraWinTree), written for this suite:
// the tree control, a WinForms TreeView with keyed nodes, left images drawn through an ImageList,
// sorting on request, and the select and label-edit events in the control's own argument types.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>Settings that apply to every node: the sort order and the comparer RefreshSort uses.</summary>
    public class Override
    {
        public SortType Sort { get; set; }

        /// <summary>Compares two UltraTreeNode objects; when Nothing, node texts are compared ignoring case.</summary>
        public IComparer SortComparer { get; set; }
    }

    /// <summary>
    /// Built on the WinForms TreeView here, unlike the Infragistics UltraTree, which does not
    /// derive from TreeView, so the TreeView members this class inherits (such as SelectedNode and
    /// ImageList) are not part of the real control.
    /// </summary>
    public class UltraTree : TreeView, ISupportInitialize
    {
        private const int ImageWidth = 16;

        private readonly TreeNodesCollection m_Nodes;
        private readonly Override m_Override = new Override();
        private UIElementBorderStyle m_BorderStyle = UIElementBorderStyle.Default;
        private UltraTreeDisplayStyle m_DisplayStyle = UltraTreeDisplayStyle.Standard;
        private HideExpansionIndicators m_HideExpansionIndicators = HideExpansionIndicators.Default;
        private int m_UpdateCount;
        private bool m_ImagesDirty;
        private bool m_Sorting;
        internal bool m_Removing;

        public new event BeforeNodeSelectEventHandler BeforeSelect;
        public new event AfterNodeSelectEventHandler AfterSelect;
        public new event BeforeNodeChangedEventHandler BeforeLabelEdit;

        public UltraTree()
        {
            m_Nodes = new TreeNodesCollection(base.Nodes);
            // Labels may be edited unless a BeforeLabelEdit handler cancels.
            LabelEdit = true;
        }

        public new TreeNodesCollection Nodes { get { return m_Nodes; } }

        public Override Override { get { return m_Override; } }

        /// <summary>The selected node, or an empty collection.</summary>
        public SelectedNodesCollection SelectedNodes { get { return new SelectedNodesCollection(SelectedNode); } }

        public new UIElementBorderStyle BorderStyle
        {
            get { return m_BorderStyle; }
            set
            {
                m_BorderStyle = value;
                switch (value)
                {
                    case UIElementBorderStyle.None: base.BorderStyle = System.Windows.Forms.BorderStyle.None; break;
                    case UIElementBorderStyle.Default:
                    case UIElementBorderStyle.Inset: base.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D; break;
                    default: base.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle; break;
                }
            }
        }

        public UltraTreeDisplayStyle DisplayStyle
        {
            get { return m_DisplayStyle; }
            set
            {
                m_DisplayStyle = value;
                ShowLines = value != UltraTreeDisplayStyle.WithoutLines;
            }
        }

        public HideExpansionIndicators HideExpansionIndicators
        {
            get { return m_HideExpansionIndicators; }
            set
            {
                m_HideExpansionIndicators = value;
                ShowPlusMinus = value != HideExpansionIndicators.Always;
            }
        }

        public void BeginInit() { BeginUpdate(); }

        public void EndInit() { EndUpdate(); }

        public new void BeginUpdate()
        {
            m_UpdateCount++;
            base.BeginUpdate();
        }

        /// <summary>Image changes made since the matching BeginUpdate are drawn here.</summary>
        public new void EndUpdate()
        {
            if (m_UpdateCount > 0) m_UpdateCount--;
            if (m_UpdateCount == 0 && m_ImagesDirty) RebuildImages();
            base.EndUpdate();
        }

        /// <summary>Reorders the nodes as Override.Sort says, keeping selection and expansion; with recursive also their children.</summary>
        public void RefreshSort(TreeNodesCollection nodes, bool recursive)
        {
            if (m_Override.Sort == SortType.Ascending || m_Override.Sort == SortType.Descending)
            {
                IComparer cmp = m_Override.SortComparer;
                Comparison<UltraTreeNode> compare = cmp != null
                    ? (Comparison<UltraTreeNode>)((x, y) => cmp.Compare(x, y))
                    : (x, y) => string.Compare(x.Text, y.Text, StringComparison.CurrentCultureIgnoreCase);
                List<UltraTreeNode> current = nodes.Cast<UltraTreeNode>().ToList();
                IComparer<UltraTreeNode> comparer = Comparer<UltraTreeNode>.Create(compare);
                List<UltraTreeNode> sorted = (m_Override.Sort == SortType.Ascending
                    ? current.OrderBy(n => n, comparer) : current.OrderByDescending(n => n, comparer)).ToList();
                if (!sorted.SequenceEqual(current)) Reorder(nodes, sorted);
            }
            if (recursive)
            {
                foreach (UltraTreeNode node in nodes) RefreshSort(node.Nodes, true);
            }
        }

        private void Reorder(TreeNodesCollection nodes, List<UltraTreeNode> sorted)
        {
            TreeNode selected = SelectedNode;
            List<TreeNode> expanded = new List<TreeNode>();
            foreach (UltraTreeNode node in sorted) CollectExpanded(node, expanded);
            m_Sorting = true;
            BeginUpdate();
            try
            {
                nodes.Inner.Clear();
                nodes.Inner.AddRange(sorted.ToArray());
                foreach (TreeNode node in expanded) node.Expand();
                if (selected != null && selected.TreeView == this) SelectedNode = selected;
            }
            finally
            {
                EndUpdate();
                m_Sorting = false;
            }
        }

        private static void CollectExpanded(TreeNode node, List<TreeNode> expanded)
        {
            if (node.IsExpanded) expanded.Add(node);
            foreach (TreeNode child in node.Nodes) CollectExpanded(child, expanded);
        }

        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            base.OnBeforeSelect(e);
            if (m_Sorting || m_Removing) return;
            UltraTreeNode node = e.Node as UltraTreeNode;
            if (node != null && !node.Enabled)
            {
                e.Cancel = true;
                return;
            }
            BeforeSelectEventArgs args = new BeforeSelectEventArgs(new SelectedNodesCollection(e.Node));
            if (BeforeSelect != null) BeforeSelect(this, args);
            e.Cancel = args.Cancel;
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            if (m_Sorting || m_Removing) return;
            if (AfterSelect != null) AfterSelect(this, new SelectEventArgs(new SelectedNodesCollection(e.Node)));
        }

        protected override void OnBeforeLabelEdit(NodeLabelEditEventArgs e)
        {
            base.OnBeforeLabelEdit(e);
            CancelableNodeEventArgs args = new CancelableNodeEventArgs(e.Node as UltraTreeNode);
            if (BeforeLabelEdit != null) BeforeLabelEdit(this, args);
            if (args.Cancel) e.CancelEdit = true;
        }

        /// <summary>A right click selects the node under the pointer, so the context menu acts on it.</summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                TreeNode node = GetNodeAt(e.Location);
                if (node != null) SelectedNode = node;
            }
            base.OnMouseDown(e);
        }

        internal void ImagesChanged()
        {
            if (m_UpdateCount > 0) m_ImagesDirty = true;
            else RebuildImages();
        }

        /// <summary>
        /// Draws each node's left images side by side into one picture of an ImageList; index 0 is a blank
        /// picture for nodes without images.
        /// </summary>
        private void RebuildImages()
        {
            m_ImagesDirty = false;
            List<UltraTreeNode> all = new List<UltraTreeNode>();
            foreach (UltraTreeNode node in m_Nodes) Collect(node, all);
            int count = all.Count == 0 ? 0 : all.Max(n => n.LeftImages.Count);
            ImageList old = ImageList;
            if (count == 0)
            {
                ImageList = null;
                if (old != null) old.Dispose();
                return;
            }
            ImageList list = new ImageList();
            list.ColorDepth = ColorDepth.Depth32Bit;
            list.ImageSize = new Size(ImageWidth * count, ImageWidth);
            list.Images.Add(new Bitmap(ImageWidth * count, ImageWidth));
            Dictionary<Image, int> ids = new Dictionary<Image, int>();
            Dictionary<string, int> indexes = new Dictionary<string, int>();
            foreach (UltraTreeNode node in all)
            {
                List<Image> images = node.LeftImages.Items;
                string key = string.Join(",", images.Select(i =>
                {
                    int id;
                    if (!ids.TryGetValue(i, out id)) ids[i] = id = ids.Count;
                    return id.ToString();
                }));
                int index = 0;
                if (images.Count > 0 && !indexes.TryGetValue(key, out index))
                {
                    Bitmap picture = new Bitmap(ImageWidth * count, ImageWidth);
                    using (Graphics g = Graphics.FromImage(picture))
                    {
                        for (int i = 0; i < images.Count; i++)
                            g.DrawImage(images[i], new Rectangle(i * ImageWidth, 0, ImageWidth, ImageWidth));
                    }
                    list.Images.Add(picture);
                    index = indexes[key] = list.Images.Count - 1;
                }
                node.ImageIndex = index;
                node.SelectedImageIndex = index;
            }
            ImageList = list;
            if (old != null) old.Dispose();
        }

        private static void Collect(UltraTreeNode node, List<UltraTreeNode> all)
        {
            all.Add(node);
            foreach (UltraTreeNode child in node.Nodes) Collect(child, all);
        }

        protected override void Dispose(bool disposing)
        {
            ImageList list = ImageList;
            base.Dispose(disposing);
            if (disposing && list != null) list.Dispose();
        }
    }
}
