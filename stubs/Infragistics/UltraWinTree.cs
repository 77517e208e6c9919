// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinTree): a
// tree over the Windows Forms TreeView whose nodes are keyed TreeNodes (the key is the node's Name).
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
	public partial class UltraTree : TreeView
	{
		public UltraTree()
		{
			Nodes = new TreeNodesCollection(base.Nodes);
		}

		public new TreeNodesCollection Nodes { get; }
	}

	public partial class UltraTreeNode : TreeNode
	{
		public UltraTreeNode(string key, string text) : base(text)
		{
			Name = key;
			Nodes = new TreeNodesCollection(base.Nodes);
			LeftImages = new ImagesCollection();
		}

		/// <summary>Images shown left of the text; only stored.</summary>
		public ImagesCollection LeftImages { get; }

		public new TreeNodesCollection Nodes { get; }
	}

	/// <summary>The child nodes of a tree or of a node.</summary>
	public partial class TreeNodesCollection
	{
		private readonly TreeNodeCollection _nodes;

		internal TreeNodesCollection(TreeNodeCollection nodes) { _nodes = nodes; }

		public UltraTreeNode this[int index] { get { return (UltraTreeNode)_nodes[index]; } }

		public UltraTreeNode Add(UltraTreeNode node)
		{
			_nodes.Add(node);
			return node;
		}

		public UltraTreeNode Add(string key, string text) { return Add(new UltraTreeNode(key, text)); }

		public void Clear() { _nodes.Clear(); }
	}
}
