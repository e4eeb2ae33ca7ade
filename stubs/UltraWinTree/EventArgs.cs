// Stand-in for the third-party tree control (Infragistics.Win.UltraWinTree), written for this suite:
// the event arguments and handlers of the events the licence manager handles.
using System;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinTree
{
    public delegate void BeforeNodeSelectEventHandler(object sender, BeforeSelectEventArgs e);
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);
    public delegate void BeforeNodeChangedEventHandler(object sender, CancelableNodeEventArgs e);

    /// <summary>Raised after the selection changed; NewSelections holds the nodes now selected.</summary>
    public class SelectEventArgs : EventArgs
    {
        public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; private set; }
    }

    /// <summary>Raised while the old selection still stands; Cancel keeps it.</summary>
    public class BeforeSelectEventArgs : CancelEventArgs
    {
        public BeforeSelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; private set; }
    }

    /// <summary>Raised before a change to TreeNode (a label edit); Cancel stops it.</summary>
    public class CancelableNodeEventArgs : CancelEventArgs
    {
        public CancelableNodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; private set; }
    }
}
