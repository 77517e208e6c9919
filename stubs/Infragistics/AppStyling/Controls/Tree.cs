// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinTree): the
// tree members the styling editor uses over the Windows Forms TreeView: selection with AfterSelect
// (which the event manager can hold back), label editing checked by ValidateLabelEdit, deleting
// through BeforeDelete, hidden nodes, per-node and per-level overrides (bold node fonts are shown),
// and nodes that act as links when a formatted link label is the editor control.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.Design;
using Infragistics.Win.FormattedLinkLabel;

namespace Infragistics.Win.UltraWinTree
{
	public partial class UltraTree : ISupportInitialize
	{
		private Override treeOverride;
		private AppearancesCollection appearances;
		private TreeEventManager eventManager;
		private SelectedNodesCollection selectedNodes;
		private UltraTreeNode activeNode;
		private int afterSelectRaised;

		public Override Override
		{
			get { return treeOverride ?? (treeOverride = new Override()); }
			set { treeOverride = value; }
		}

		public AppearancesCollection Appearances { get { return appearances ?? (appearances = new AppearancesCollection()); } }
		public TreeEventManager EventManager { get { return eventManager ?? (eventManager = new TreeEventManager()); } }
		public SelectedNodesCollection SelectedNodes { get { return selectedNodes ?? (selectedNodes = new SelectedNodesCollection(this)); } }
		/// <summary>
		/// ImageTransparentColor and ScrollBounds are only stored in this stub and nothing here
		/// reads them, whereas UltraTree uses them when it draws node images and when it scrolls.
		/// </summary>
		public Color ImageTransparentColor { get; set; }
		public ScrollBounds ScrollBounds { get; set; }

		/// <summary>The node that has the focus: the one last made active, else the selected one.</summary>
		public UltraTreeNode ActiveNode
		{
			get { return activeNode != null && activeNode.TreeView == this ? activeNode : SelectedNode as UltraTreeNode; }
			set { activeNode = value; }
		}

		public new event AfterNodeSelectEventHandler AfterSelect;
		public event BeforeNodeDeleteChangedEventHandler BeforeDelete;
		public event ValidateLabelEditEventHandler ValidateLabelEdit;

		public UltraTreeNode GetNodeFromPoint(Point point) { return GetNodeAt(point) as UltraTreeNode; }

		public UltraTreeNode GetNodeFromPoint(int x, int y) { return GetNodeAt(x, y) as UltraTreeNode; }

		/// <summary>
		/// Both methods are empty in this stub, so nothing is held back between them, unlike
		/// UltraTree, which defers its setup work until EndInit.
		/// </summary>
		public void BeginInit() { }
		public void EndInit() { }

		public new void EndUpdate()
		{
			base.EndUpdate();
			ShowNodeFonts(Nodes);
		}

		public void PerformAction(UltraTreeAction action, bool shift, bool control)
		{
			UltraTreeNode node = action == UltraTreeAction.EnterEditMode ? ActiveNode : SelectedNode as UltraTreeNode;
			if (node == null)
				return;
			if (action == UltraTreeAction.EnterEditMode)
			{
				LabelEdit = true;
				node.BeginEdit();
			}
			else if (action == UltraTreeAction.DeleteSelectedNodes && ResolveOverride(node, o => o.AllowDelete) == DefaultableBoolean.True)
			{
				// The event gets only the one selected node because this stub selects one node at
				// a time, whereas in UltraTree DeleteSelectedNodes acts on every selected node.
				BeforeNodesDeletedEventArgs e = new BeforeNodesDeletedEventArgs(new UltraTreeNode[] { node });
				if (BeforeDelete != null)
					BeforeDelete(this, e);
				if (e.Cancel)
					return;
				if (e.DisplayPromptMsg && MessageBox.Show(this, "Delete the selected node?", "Delete", MessageBoxButtons.YesNo) != DialogResult.Yes)
					return;
				node.Remove();
			}
		}

		/// <summary>
		/// Selects the node (null: none), telling AfterSelect listeners also where the TreeView does
		/// not (no selection, or no handle yet).
		/// </summary>
		internal void SetSelection(UltraTreeNode node)
		{
			if (SelectedNode == node)
				return;
			int raised = afterSelectRaised;
			SelectedNode = node;
			if (raised == afterSelectRaised)
				RaiseAfterSelect(node);
		}

		protected override void OnAfterSelect(TreeViewEventArgs e)
		{
			base.OnAfterSelect(e);
			RaiseAfterSelect(e.Node as UltraTreeNode);
			ShowNodeFonts(Nodes);
		}

		private void RaiseAfterSelect(UltraTreeNode node)
		{
			afterSelectRaised++;
			if (EventManager.IsEnabled(TreeEventIds.AfterSelect) && AfterSelect != null)
				AfterSelect(this, new SelectEventArgs(new SelectedNodesCollection(node)));
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
			LabelEdit = true;
			// The sort is applied only here, when the handle is created, and only for Ascending.
			// Descending and any later change to Override.Sort are ignored in this stub, while
			// UltraTree sorts both ways.
			if (Override.Sort == SortType.Ascending)
				Sorted = true;
		}

		protected override void OnBeforeLabelEdit(NodeLabelEditEventArgs e)
		{
			base.OnBeforeLabelEdit(e);
			if (ResolveOverride(e.Node as UltraTreeNode, o => o.LabelEdit) != DefaultableBoolean.True)
				e.CancelEdit = true;
		}

		protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
		{
			base.OnAfterLabelEdit(e);
			UltraTreeNode node = e.Node as UltraTreeNode;
			if (e.Label == null || node == null)
				return;
			ValidateLabelEditEventArgs args = new ValidateLabelEditEventArgs(node, e.Label, node.Text);
			if (ValidateLabelEdit != null)
				ValidateLabelEdit(this, args);
			if (args.Cancel)
				e.CancelEdit = true;
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			if (e.KeyCode == Keys.Delete && !e.Handled)
				PerformAction(UltraTreeAction.DeleteSelectedNodes, false, false);
			else if (e.KeyCode == Keys.F2)
				PerformAction(UltraTreeAction.EnterEditMode, false, false);
		}

		/// <summary>With a formatted link label as editor control, a clicked node is a clicked link.</summary>
		protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e)
		{
			base.OnNodeMouseClick(e);
			UltraTreeNode node = e.Node as UltraTreeNode;
			UltraFormattedLinkLabel link = ResolveOverride<Control>(node, o => o.EditorControl) as UltraFormattedLinkLabel;
			if (link != null && e.Button == MouseButtons.Left)
				link.PerformLinkClick(node, node.Text);
		}

		/// <summary>The node's setting, else its level's, else the tree's.</summary>
		private T ResolveOverride<T>(UltraTreeNode node, Func<Override, T> setting)
		{
			List<Override> overrides = new List<Override>();
			if (node != null)
			{
				overrides.Add(node.OverrideIfAny);
				TreeNodesCollection level = node.OwnerCollection;
				if (level != null)
					overrides.Add(level.OverrideIfAny);
			}
			overrides.Add(treeOverride);
			foreach (Override o in overrides)
			{
				if (o == null)
					continue;
				T value = setting(o);
				if (!object.Equals(value, default(T)))
					return value;
			}
			return default(T);
		}

		/// <summary>Shows in bold the nodes whose appearance asks for it.</summary>
		private void ShowNodeFonts(TreeNodesCollection nodes)
		{
			foreach (UltraTreeNode node in nodes)
			{
				// FontData.Bold is the only part of a node appearance this stub shows. UltraTree
				// also draws the colours, images and other font settings, and it uses
				// ExpandedNodeAppearance and SelectedNodeAppearance, all of which are ignored
				// here.
				bool bold = ResolveOverride(node, o => o.NodeAppearanceIfAny == null ? DefaultableBoolean.Default : o.NodeAppearanceIfAny.FontData.Bold) == DefaultableBoolean.True;
				// Mono's TreeNode gives the tree's font for a node without a font of its own.
				if ((node.NodeFont != null && node.NodeFont.Bold) != bold)
					node.NodeFont = bold ? new Font(Font, FontStyle.Bold) : null;
				ShowNodeFonts(node.Nodes);
			}
		}
	}

	public partial class UltraTreeNode
	{
		private Override nodeOverride;
		private TreeNodesCollection hiddenFrom;

		public string Key { get { return Name; } }

		public new UltraTreeNode Parent
		{
			get
			{
				if (hiddenFrom != null)
					return hiddenFrom.OwnerNode;
				return base.Parent as UltraTreeNode;
			}
		}

		public Override Override { get { return nodeOverride ?? (nodeOverride = new Override()); } }

		internal Override OverrideIfAny { get { return nodeOverride; } }

		public bool Expanded
		{
			get { return IsExpanded; }
			set
			{
				if (value)
					Expand();
				else
					Collapse();
			}
		}

		public bool Selected
		{
			get { return TreeView != null && TreeView.SelectedNode == this; }
			set
			{
				UltraTree tree = TreeView as UltraTree;
				if (tree == null)
					return;
				if (value)
					tree.SetSelection(this);
				else if (Selected)
					tree.SetSelection(null);
			}
		}

		public void BringIntoView() { EnsureVisible(); }

		/// <summary>The collection holding the node (also while it is hidden).</summary>
		internal TreeNodesCollection OwnerCollection
		{
			get
			{
				if (hiddenFrom != null)
					return hiddenFrom;
				UltraTreeNode parent = base.Parent as UltraTreeNode;
				if (parent != null)
					return parent.Nodes;
				UltraTree tree = TreeView as UltraTree;
				return tree == null ? null : tree.Nodes;
			}
		}

		/// <summary>A hidden node leaves the tree but stays in its collection.</summary>
		public bool Visible
		{
			get { return hiddenFrom == null; }
			set
			{
				if (value == Visible)
					return;
				if (value)
				{
					TreeNodesCollection owner = hiddenFrom;
					hiddenFrom = null;
					owner.Show(this);
				}
				else
				{
					TreeNodesCollection owner = OwnerCollection;
					if (owner == null)
						return;
					owner.Hide(this);
					hiddenFrom = owner;
				}
			}
		}
	}

	public partial class TreeNodesCollection : IEnumerable
	{
		private Override levelOverride;
		private List<UltraTreeNode> order;
		private readonly HashSet<UltraTreeNode> hidden = new HashSet<UltraTreeNode>();

		public Override Override { get { return levelOverride ?? (levelOverride = new Override()); } }

		internal Override OverrideIfAny { get { return levelOverride; } }

		/// <summary>The node whose children these are (known once a node was hidden); null for the tree's own nodes.</summary>
		internal UltraTreeNode OwnerNode { get; private set; }

		public int Count { get { return All().Count; } }

		/// <summary>Every node of the collection in order, hidden ones included.</summary>
		private List<UltraTreeNode> All()
		{
			List<UltraTreeNode> all = new List<UltraTreeNode>();
			if (order != null)
				foreach (UltraTreeNode node in order)
					if (hidden.Contains(node) || _nodes.Contains(node))
						all.Add(node);
			foreach (TreeNode node in _nodes)
				if (!all.Contains((UltraTreeNode)node))
					all.Add((UltraTreeNode)node);
			return all;
		}

		internal void Hide(UltraTreeNode node)
		{
			order = All();
			OwnerNode = node.Parent;
			hidden.Add(node);
			_nodes.Remove(node);
		}

		internal void Show(UltraTreeNode node)
		{
			int index = 0;
			foreach (UltraTreeNode other in All())
			{
				if (other == node)
					break;
				if (_nodes.Contains(other))
					index++;
			}
			hidden.Remove(node);
			_nodes.Insert(index, node);
		}

		public IEnumerator GetEnumerator() { return All().GetEnumerator(); }
	}

	/// <summary>Settings of the tree, of one level of nodes or of one node.</summary>
	public partial class Override
	{
		private Appearance nodeAppearance;

		public Appearance NodeAppearance
		{
			get { return nodeAppearance ?? (nodeAppearance = new Appearance()); }
			set { nodeAppearance = value; }
		}

		internal Appearance NodeAppearanceIfAny { get { return nodeAppearance; } }

		public void ResetNodeAppearance() { nodeAppearance = null; }

		public Appearance ExpandedNodeAppearance { get; set; }
		public Appearance SelectedNodeAppearance { get; set; }
		public DefaultableBoolean AllowDelete { get; set; }
		public DefaultableBoolean LabelEdit { get; set; }
		/// <summary>
		/// ReserveImageSpace, SelectionType and the two node spacings are stored but never read in
		/// this stub, so they change nothing on screen, unlike in UltraTree. With SelectionType
		/// Extended, UltraTree can select several nodes at once.
		/// </summary>
		public DefaultableBoolean ReserveImageSpace { get; set; }
		public SelectType SelectionType { get; set; }
		public SortType Sort { get; set; }
		public int NodeSpacingBefore { get; set; }
		public int NodeSpacingAfter { get; set; }

		/// <summary>The control that shows the nodes' text; a formatted link label makes them links.</summary>
		public Control EditorControl { get; set; }
	}

	/// <summary>The selected node of a tree (the stand-in selects one node at a time).</summary>
	public partial class SelectedNodesCollection
	{
		private readonly UltraTree tree;
		private readonly UltraTreeNode node;

		internal SelectedNodesCollection(UltraTree tree) { this.tree = tree; }

		internal SelectedNodesCollection(UltraTreeNode node) { this.node = node; }

		private UltraTreeNode Node { get { return tree != null ? tree.SelectedNode as UltraTreeNode : node; } }

		public int Count { get { return Node == null ? 0 : 1; } }

		public UltraTreeNode this[int index]
		{
			get
			{
				if (index != 0 || Node == null)
					throw new ArgumentOutOfRangeException("index");
				return Node;
			}
		}

		public void Clear()
		{
			if (tree != null)
				tree.SetSelection(null);
		}
	}

	/// <summary>Switches single events of the tree off and on.</summary>
	public partial class TreeEventManager
	{
		private readonly HashSet<TreeEventIds> disabled = new HashSet<TreeEventIds>();

		public void SetEnabled(TreeEventIds eventId, bool enabled)
		{
			if (enabled)
				disabled.Remove(eventId);
			else
				disabled.Add(eventId);
		}

		public bool IsEnabled(TreeEventIds eventId) { return !disabled.Contains(eventId); }
	}

	public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);

	public partial class SelectEventArgs : EventArgs
	{
		public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }

		public SelectedNodesCollection NewSelections { get; private set; }
	}

	public delegate void BeforeNodeDeleteChangedEventHandler(object sender, BeforeNodesDeletedEventArgs e);

	public partial class BeforeNodesDeletedEventArgs : CancelEventArgs
	{
		public BeforeNodesDeletedEventArgs(UltraTreeNode[] nodes)
		{
			Nodes = nodes;
			DisplayPromptMsg = true;
		}

		public UltraTreeNode[] Nodes { get; private set; }
		public bool DisplayPromptMsg { get; set; }
	}

	public delegate void ValidateLabelEditEventHandler(object sender, ValidateLabelEditEventArgs e);

	public partial class ValidateLabelEditEventArgs : CancelEventArgs
	{
		public ValidateLabelEditEventArgs(UltraTreeNode node, string labelEditText, string originalText)
		{
			Node = node;
			LabelEditText = labelEditText;
			OriginalText = originalText;
		}

		public UltraTreeNode Node { get; private set; }
		public string LabelEditText { get; private set; }
		public string OriginalText { get; private set; }
	}

	public enum ScrollBounds { Default, ScrollToFill, ScrollToLastItem }

	public enum SelectType { Default, None, Single, SingleAutoDrag, Extended }

	public enum SortType { Default, None, Ascending, Descending }

	public enum TreeEventIds { AfterSelect, BeforeSelect, AfterExpand, BeforeExpand }

	public enum UltraTreeAction { DeleteSelectedNodes, EnterEditMode }
}

namespace Infragistics.Win.Design
{
	/// <summary>Appearances kept under keys.</summary>
	public partial class AppearancesCollection
	{
		private readonly Dictionary<string, Appearance> appearances = new Dictionary<string, Appearance>();

		public Appearance this[string key] { get { return appearances[key]; } }

		public Appearance Add(string key)
		{
			Appearance appearance = new Appearance();
			appearances[key] = appearance;
			return appearance;
		}
	}
}
