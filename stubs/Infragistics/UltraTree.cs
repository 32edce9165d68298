// Stands in for Infragistics.Win.UltraWinTree.UltraTree and UltraTreeNode: a WinForms TreeView whose
// nodes are found by key, where a node's Selected and the tree's ActiveNode both mean the selected node.
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTree : TreeView
    {
        public UltraTree() { HideSelection = false; }

        public UltraTreeNode ActiveNode
        {
            get { return SelectedNode as UltraTreeNode; }
            set { SelectedNode = value; }
        }

        /// <summary>The node with this key anywhere in the tree, or null.</summary>
        public UltraTreeNode GetNodeByKey(string key)
        {
            TreeNode[] found = Nodes.Find(key, true);
            return found.Length == 0 ? null : found[0] as UltraTreeNode;
        }
    }

    public class UltraTreeNode : TreeNode
    {
        public UltraTreeNode(string key, string text) : base(text) { Name = key; }

        public string Key { get { return Name; } }

        public bool Selected
        {
            get { return IsSelected; }
            set { if (value && TreeView != null) TreeView.SelectedNode = this; }
        }
    }
}
