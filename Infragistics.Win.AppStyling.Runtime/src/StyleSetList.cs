/*
 * Shows the style sets of an ApplicationStyleLibrary as a flat list of root nodes in a tree, one
 * node per set, with the set itself stored in the node's Tag, and reports the user's choice to its
 * owner through two events. Assigning ApplicationStyleLibrary or calling RefreshList rebuilds the
 * nodes and puts back the previous selection. A mouse-up or Enter key on a node goes through
 * TreeNodeSelected, which either sets SelectedStyleSet or raises StyleSetSelectionCancelled when
 * the same set is picked again. SelectedStyleSet's setter moves the tree selection and raises
 * StyleSetSelectionCommitted. DeleteStyleSet, also reached from the Delete key, hands removal to
 * AppStylistSupport and then selects a neighbouring set.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Shared;
using System.Resources;
using System.Drawing;

#endregion Using directives

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
    /// UserControl that lists the StyleSets in the AppStyleDialog
	/// </summary>
	internal class StyleSetList : AppStylerDialogDependentControlBase
    {
        #region Private Vars

        /// <summary>
        /// Owns imageList1, which is created with it, so disposing this container in Dispose
        /// releases the image list.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ImageList imageList1;
        private Infragistics.Win.UltraWinTree.UltraTree treStyleSets;
        /// <summary>
        /// Bold appearance for the default set's node. DefaultStyleSetNodeAppearance builds it
        /// lazily, and each repopulate drops it back to null.
        /// </summary>
        Infragistics.Win.Appearance defaultStyleSetNodeAppearance = null;

		// keep a reference to the 'last' (i.e., before the library was assigned) StyleSetSettings... when
		// a new library is assigned, the treeview is repopulated
		private StyleSetSettings storedSelectedStyleSet = null;
		#endregion Private Vars

		#region Constructor

		/// <summary>
		/// Constructor
		/// </summary>
		internal StyleSetList()
		{
			// required for windows forms designer support
            this.InitializeComponent();
            // Runs after InitializeComponent because it changes settings on the tree created
            // there.
            this.InitializeUI();
		}

		#endregion Constructor

		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing && this.components != null )
			{
				this.components.Dispose();
			}
			// The base call disposes the child controls, including the tree.
			base.Dispose( disposing );
		}

		#endregion Dispose

		#region Component Designer generated code	

		/// <summary>
		///Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			// required for designer support!
			//
			this.components = new System.ComponentModel.Container();
			ResourceManager resources = new ResourceManager(typeof(StyleSetList));
			this.treStyleSets = new Infragistics.Win.UltraWinTree.UltraTree();
			this.imageList1 = new System.Windows.Forms.ImageList(this.components);
			((System.ComponentModel.ISupportInitialize)(this.treStyleSets)).BeginInit();
			this.SuspendLayout();

			this.treStyleSets.FullRowSelect = true;
			this.treStyleSets.HideSelection = false;
			this.treStyleSets.ImageList = this.imageList1;
			this.treStyleSets.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.treStyleSets.Location = new System.Drawing.Point(16, 16);
			this.treStyleSets.Name = "treStyleSets";
			this.treStyleSets.ShowLines = false;
			this.treStyleSets.ShowRootLines = false;
			this.treStyleSets.Size = new System.Drawing.Size(240, 256);
			this.treStyleSets.TabIndex = 0;
            this.treStyleSets.KeyPress += new KeyPressEventHandler(treStyleSets_KeyPress);
            this.treStyleSets.MouseUp += new MouseEventHandler(treStyleSets_MouseUp);
            this.treStyleSets.BeforeDelete += new Infragistics.Win.UltraWinTree.BeforeNodeDeleteChangedEventHandler(treStyleSets_BeforeDelete);
			// 
			// imageList1
			// 
            this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Maroon;
			// 
			// StyleSetList
			// 
            this.Controls.AddRange( new Control[] { this.treStyleSets } );
            this.Name = "StyleSetList";
            this.Size = new System.Drawing.Size(280, 304);            
            this.Enter += new EventHandler(StyleSetList_Enter);
            ((System.ComponentModel.ISupportInitialize)(this.treStyleSets)).EndInit();
            this.ResumeLayout(false);
		}

        private void InitializeUI()
        {
            this.treStyleSets.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treStyleSets.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
            this.treStyleSets.Override.SelectionType = Infragistics.Win.UltraWinTree.SelectType.SingleAutoDrag;
            this.treStyleSets.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToLastItem;
            this.treStyleSets.HideSelection = false;

            // Named appearances that GetCategoryNode assigns, with image index 0 for collapsed
            // nodes and 1 for expanded ones, both taken from imageList1.
            Infragistics.Win.Appearance closedAppearance = 
                this.treStyleSets.Appearances.Add( "ClosedFolder" );
            closedAppearance.Image = 0;

            Infragistics.Win.Appearance openAppearance = 
                this.treStyleSets.Appearances.Add( "OpenFolder" );
            openAppearance.Image = 1;
        }

		#endregion Component Designer generated code

        #region Private Methods
       
        #region GetCategoryNode

        /// <summary>
        /// Returns the first node in nodes whose Text equals category, using case-sensitive ordinal
        /// string equality. Otherwise it adds a node with a null key and the two folder
        /// appearances, so repeated calls with the same category reuse one node.
        /// </summary>
        private Infragistics.Win.UltraWinTree.UltraTreeNode GetCategoryNode
            (
            string category,
            Infragistics.Win.UltraWinTree.TreeNodesCollection nodes
            )
        {
            foreach ( Infragistics.Win.UltraWinTree.UltraTreeNode node in nodes )
            {
                if ( node.Text == category )
                    return node;
            }

            Infragistics.Win.UltraWinTree.UltraTreeNode newNode =
            nodes.Add( null, category );
            newNode.Override.NodeAppearance = this.treStyleSets.Appearances["ClosedFolder"];
            newNode.Override.ExpandedNodeAppearance = this.treStyleSets.Appearances["OpenFolder"];

            return newNode;
        }
        #endregion GetCategoryNode

        #region FindStyleSetNode

        internal Infragistics.Win.UltraWinTree.UltraTreeNode FindStyleSetNode()
        {
            return FindStyleSetNode(this.SelectedStyleSet);
        }

        private Infragistics.Win.UltraWinTree.UltraTreeNode FindStyleSetNode( StyleSetSettings styleSet )
        {
            Infragistics.Win.UltraWinTree.TreeNodesCollection nodes = this.treStyleSets.Nodes;
            return FindStyleSetNode(nodes, styleSet);
        }

        /// <summary>
        /// Searches nodes and all their descendants depth-first for the node whose Tag is the very
        /// same object as styleSet, comparing by reference. Returns null for a null styleSet or
        /// when no node matches.
        /// </summary>
        private Infragistics.Win.UltraWinTree.UltraTreeNode FindStyleSetNode( 
            Infragistics.Win.UltraWinTree.TreeNodesCollection nodes, 
            StyleSetSettings styleSet )
        {
            if (styleSet == null)
                return null;
            foreach (Infragistics.Win.UltraWinTree.UltraTreeNode node in nodes)
            {
                if (node.Tag == styleSet)
                    return node;
                Infragistics.Win.UltraWinTree.UltraTreeNode foundNode = FindStyleSetNode(node.Nodes, styleSet);
                if (foundNode != null)
                    return foundNode;
            }

            return null;
        }

        #endregion FindStyleSetNode

        #region PopulateStyleSets
        /// <summary>
        /// Refreshes the StyleSets tree view
        /// </summary>
        private void PopulateStyleSets()
        {
            // Clearing drops every node, so the cached bold appearance is dropped too and is
            // rebuilt if a default set is found.
            this.treStyleSets.Nodes.Clear();
            this.defaultStyleSetNodeAppearance = null;

            if ( this.applicationStyleLibrary == null )
                return;

            // Reads the selectedStyleSet field, which clearing the tree does not touch, so the
            // previous choice survives the rebuild.
            this.StoreSelectedStyleSet();

            Infragistics.Win.UltraWinTree.TreeNodesCollection nodes = this.treStyleSets.Nodes;

			// cycle through all style sets and add them to the tree view
			foreach (StyleSetSettings styleSet in applicationStyleLibrary.StyleSets)
			{				
                string styleSetName = styleSet.Key;

                // Example: with DefaultStyleSet "Office", the node for key "Office" reads "Office
                // (Default)" in bold, while every other node has its node appearance reset.
                bool isDefaultStyleSet = 
                    this.ApplicationStyleLibrary.DefaultStyleSet == styleSet.Key;

                // Indicate in the UI that who's the default style set
                if ( isDefaultStyleSet )
                    styleSetName += " (Default)";

				Infragistics.Win.UltraWinTree.UltraTreeNode newNode = 
                    nodes.Add( string.Empty, styleSetName );

                if ( isDefaultStyleSet )
                    newNode.Override.NodeAppearance = this.DefaultStyleSetNodeAppearance;
                else
                    newNode.Override.ResetNodeAppearance();

                // FindStyleSetNode, TreeNodeSelected and DeleteStyleSet all read the set back from
                // this Tag.
                newNode.Tag = styleSet;
			}

            // Matches by object reference, so if the stored set is absent from the new library, no
            // node is left active.
            this.RestoreSelectedStyleSet();
		}
        #endregion PopulateStyleSets

        internal void RefreshList()
        {
            this.PopulateStyleSets();
        }

        /// <summary>
        /// Sets the tree selection directly instead of going through SelectedStyleSet, so a rebuild
        /// raises no StyleSetSelectionCommitted event.
        /// </summary>
        private void RestoreSelectedStyleSet()
        {
            Infragistics.Win.UltraWinTree.UltraTreeNode nodeToSelect = FindStyleSetNode(this.storedSelectedStyleSet);

            this.treStyleSets.ActiveNode = nodeToSelect;
            
            if ( nodeToSelect != null )
                nodeToSelect.Selected = true;
        }

        private void StoreSelectedStyleSet() { this.storedSelectedStyleSet = this.SelectedStyleSet; }

        /// <summary>
        /// Shared by the mouse and Enter key handlers. Nodes without a Tag are ignored, and
        /// choosing the set that is already selected raises StyleSetSelectionCancelled instead of a
        /// commit.
        /// </summary>
        private void TreeNodeSelected(Infragistics.Win.UltraWinTree.UltraTreeNode node)
        {
            if (node == null)
                return;

            StyleSetSettings styleSet = null;

            if (node.Tag == null)
                return;

            styleSet = node.Tag as StyleSetSettings;
            if (this.SelectedStyleSet == styleSet)
            {
                OnStyleSetSelectionCancelled();
                return;
            }

            this.SelectedStyleSet = styleSet;
        }

        /// <summary>
        /// Only acts when nothing is selected. It then commits the first root node's set, or null
        /// when the tree is empty; in that case the setter sees no change and raises nothing.
        /// </summary>
        internal void VerifyHasSelectedStyleSet()
        {
            if ( this.SelectedStyleSet != null )
                return;

            if ( this.treStyleSets.Nodes.Count > 0 )
            {
                this.SelectedStyleSet = (StyleSetSettings)this.treStyleSets.Nodes[0].Tag;
			}
			else
			{
                this.SelectedStyleSet = null;
			}
        }

        #endregion Private Methods

        #region Public Methods

        #region ApplicationStyleLibrary

        internal ApplicationStyleLibrary ApplicationStyleLibrary
        {
            get { return this.applicationStyleLibrary; }
            // Every assignment, even of the same library, rebuilds the tree.
            set 
            {
                this.applicationStyleLibrary = value;
                this.PopulateStyleSets();
            }
        } 

        #endregion ApplicationStyleLibrary

        #region SelectedStyleSet
        internal StyleSetSettings SelectedStyleSet
        {	
			get 
			{
				return this.selectedStyleSet;
			}

			// Only a changed value updates the tree and raises StyleSetSelectionCommitted, so
			// assigning the current set again does nothing.
			set
			{
				// store selectedStyleSet
				if ( this.selectedStyleSet != value )
				{
					this.selectedStyleSet = value;

                    // bring up its node
					
                    Infragistics.Win.UltraWinTree.UltraTreeNode node =
                    this.FindStyleSetNode(this.selectedStyleSet);

					// Assigned even when node is null, which leaves no active node for a set that
					// is not shown in the tree.
					this.treStyleSets.ActiveNode = node;
					
					if ( node != null )
						node.Selected = true;
					
					// fire event
					this.OnStyleSetSelectionCommitted( this.selectedStyleSet );
				}
			}
        }	
        #endregion SelectedStyleSet

        #region DefaultStyleSetNodeAppearance

        internal Infragistics.Win.Appearance DefaultStyleSetNodeAppearance
        {
            get 
            {
                // Created on first read after a reset, as an appearance with a bold font.
                if (this.defaultStyleSetNodeAppearance == null )
                {
                    this.defaultStyleSetNodeAppearance = new Infragistics.Win.Appearance();
                    this.defaultStyleSetNodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True;
                }

                return this.defaultStyleSetNodeAppearance; 
            }
        }
        #endregion DefaultStyleSetNodeAppearance

        /// <summary>
        /// Makes the next read of DefaultStyleSetNodeAppearance build a fresh appearance.
        /// </summary>
        internal void ResetDefaultStyleSetNodeAppearance()
        {
            this.defaultStyleSetNodeAppearance = null;
        }

        #region DeleteStyleSet
        /// <summary>
        /// Precondition: when a set is selected, the tree must also hold a selected node, because
        /// the position is read from SelectedNodes[0].
        /// </summary>
        internal void DeleteStyleSet()
        {
            if (this.SelectedStyleSet == null)
                return;
  
            // Store the selected style set
            //
            StyleSetSettings styleSetToDelete = this.SelectedStyleSet;

            int index = this.treStyleSets.SelectedNodes[0].Index;
            int nextIndex = 0;

            // count is the number of root nodes left after the removal; when it is zero, nothing
            // remains to select.
            int count = this.treStyleSets.Nodes.Count - 1;

            StyleSetSettings styleSetToSelect = null;
            if (count == 0)
                styleSetToSelect = null;
            else
            {
                // Prefers the node above and falls back to the one below. Example: with three
                // nodes, deleting index 2 picks index 1, and deleting index 0 also picks index 1.
                nextIndex = index > 0 ? index - 1 : index + 1;
                Infragistics.Win.UltraWinTree.UltraTreeNode nextNode = this.treStyleSets.Nodes[nextIndex];
                styleSetToSelect = nextNode.Tag as StyleSetSettings;
            }

            Form form = Utils.FindForm( this );
            // AppStylistSupport does the removal, given the containing form, and reports whether
            // it happened; nothing changes here if it did not.
            bool deleted = this.AppStylistSupport.DeleteStyleSet( styleSetToDelete, form );
            if ( deleted )
            {
                // The tree is rebuilt before the new selection so the setter can find the
                // neighbour's node. Because selectedStyleSet still holds the deleted set, the
                // setter sees a change and raises StyleSetSelectionCommitted, passing null when no
                // set remained.
                this.RefreshList();
                this.SelectedStyleSet = styleSetToSelect;
            }
        }
        #endregion DeleteStyleSet

        #endregion Public Methods

        #region Private vars

        #region SelectedStyleSet
        /// <summary>
        /// Backing field of ApplicationStyleLibrary, which PopulateStyleSets reads directly.
        /// </summary>
        ApplicationStyleLibrary applicationStyleLibrary = null;
        private StyleSetSettings selectedStyleSet = null;
        #endregion SelectedStyleSet
        #endregion Private vars

        #region Events

        #region StyleSetSelectionCommitted
        internal event StyleSetSelectionCommittedEventHandler StyleSetSelectionCommitted;

        /// <summary>
        /// fire event
        /// </summary>
        /// <param name="newSelectedStyleSet">newly selected style set</param>
        protected virtual void OnStyleSetSelectionCommitted( StyleSetSettings newSelectedStyleSet )
        {
            // Checked for null because no handler may be attached.
            if ( this.StyleSetSelectionCommitted != null )
            {
                StyleSetEventArgs args = new StyleSetEventArgs( newSelectedStyleSet );
                this.StyleSetSelectionCommitted( this, args );
            }		

        }
        #endregion

        #region StyleSetSelectionCancelled
        internal event EventHandler StyleSetSelectionCancelled;

        /// <summary>
        /// fire event
        /// </summary>
        protected virtual void OnStyleSetSelectionCancelled()
        {
            if ( this.StyleSetSelectionCancelled != null )
                this.StyleSetSelectionCancelled( this, EventArgs.Empty );
        }
        #endregion StyleSetSelectionCancelled
        #endregion Events

        #region EventHandlers
        #region treStyleSets_KeyPress
        private void treStyleSets_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only the Enter key commits a choice from the keyboard.
            if (e.KeyChar != '\r')
                return;

            Infragistics.Win.UltraWinTree.UltraTree tree = sender as Infragistics.Win.UltraWinTree.UltraTree;

            if (tree.SelectedNodes.Count <= 0)
                return;

            Infragistics.Win.UltraWinTree.UltraTreeNode node = tree.SelectedNodes[0];

            this.TreeNodeSelected(node);
        } 
        #endregion treStyleSets_KeyPress

        #region treStyleSets_MouseUp
        private void treStyleSets_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            Infragistics.Win.UltraWinTree.UltraTree tree = sender as Infragistics.Win.UltraWinTree.UltraTree;

            // Null when the pointer is not over a node, in which case TreeNodeSelected does
            // nothing.
            Infragistics.Win.UltraWinTree.UltraTreeNode node =
            tree.GetNodeFromPoint(new Point(e.X, e.Y));

            this.TreeNodeSelected(node);
        } 
        #endregion treStyleSets_MouseUp

        #region treStyleSets_BeforeDelete
        private void treStyleSets_BeforeDelete(object sender, Infragistics.Win.UltraWinTree.BeforeNodesDeletedEventArgs e)
        {
            // The Delete key removes the node's set as the Remove button does: DeleteStyleSet asks
            // first, removes it from the library and rebuilds the tree, so the tree's own delete is
            // cancelled.
            this.SelectedStyleSet = e.Nodes[0].Tag as StyleSetSettings;
            e.Cancel = true;
            // DeleteStyleSet reads the tree's first selected node, which the setter above selects
            // whenever it changes the selection to this node's set.
            this.DeleteStyleSet();
        }
        #endregion treStyleSets_BeforeDelete

        #region StyleSetList_Enter
        private void StyleSetList_Enter(object sender, EventArgs e)
        {
            // Passes focus on to the tree whenever the control itself is entered.
            this.treStyleSets.Focus();
        }
        #endregion StyleSetList_Enter
        #endregion Event Handlers
    }

}
