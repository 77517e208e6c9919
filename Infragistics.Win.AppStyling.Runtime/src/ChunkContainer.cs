/*
 * Lays its chunks out left to right across its full height and collapses chunks from the right end
 * until their combined width fits the container. Each AddChunks call wraps the given controls in
 * new chunks and lays out again. Layout also reruns on resize, on any child's SizeChanged and on a
 * chunk's HiddenChanged. Chunks join the Controls collection on their first layout, which is when
 * OnControlAdded hooks their SizeChanged.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for ChunkContainer.
	/// </summary>
	internal class ChunkContainer : Infragistics.Win.AppStyling.Runtime.AppStylingControlBase
	{
		private System.ComponentModel.Container components = null;

		private ChunksCollection chunks = null;

		private Hashtable groupBoxTable = new Hashtable();

		public ChunkContainer()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// Removes this container's HiddenChanged handler from every chunk before disposal.
				this.UnhookChunkEvents();

				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ChunkContainer));
			this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
			this.Name = "ChunkContainer";
			this.Size = new System.Drawing.Size(864, 248);
			this.Resize += new System.EventHandler(this.ChunkContainer_Resize);
		}
		#endregion

		private void HookChunkEvents()
		{
			foreach (Chunk chunk in this.Chunks)
			{
				chunk.HiddenChanged += new EventHandler(this.chunk_HiddenChanged);
			}
		}

		/// <summary>
		/// Expansion states are set first because they change chunk widths; each visible chunk then
		/// starts where the previous one ended.
		/// </summary>
		private void LayoutChunks()
		{
			// Iterate over the collection of chunks and set them end to end
			this.SetChunkExpansionStates();

			int x = 0;

			foreach (Chunk chunk in this.Chunks)
			{
				// Hidden chunks take no horizontal space, and their location is left as it was.
				if (chunk.Hidden)
					continue;

				if (this.Controls.Contains(chunk) == false)
					this.Controls.Add(chunk);

				chunk.Location = new Point(x, 0);
				x += chunk.Width;
				chunk.Height = this.Height;
			}
		}

		private void SetChunkExpansionStates()
		{
			// Find the number of chunks that must be collapsed.
			int collapsedChunks = 0;
			int preferredWidth;

			// Tries 0, 1, 2… collapsed chunks and stops at the first count whose total fits;
			// starting at int.MaxValue makes the first test pass, and the counter runs one ahead,
			// hence the decrement. Example: three chunks, each 300 wide expanded and 40 collapsed,
			// in a container 700 wide: 0 gives 900 and 1 gives 640, so one collapses. If no count
			// fits, all Count chunks collapse.
			for (preferredWidth = int.MaxValue; preferredWidth > this.Width && collapsedChunks <= this.Chunks.Count; preferredWidth = this.GetChunkWidth(collapsedChunks), collapsedChunks++)
			{
				continue;
			}

			collapsedChunks--;

			// Indices up to startChunk expand and later ones collapse; hidden chunks still take an
			// index, so collapsing a hidden chunk's index frees no width.
			int startChunk = this.Chunks.Count - 1 - collapsedChunks;

			for (int index = this.Chunks.Count - 1; index >= 0; index--)
			{
				Chunk chunk = this.Chunks[index];

				if (chunk.Hidden)
					continue;

				if (index <= startChunk)
					chunk.Expanded = true;
				else
					chunk.Expanded = false;

			}
		}

		/// <summary>
		/// This method returns the chunk associated with the specified control.
		/// </summary>
		/// <param name="control">A control that is currently being displayed.</param>
		/// <returns>A chunk is being displayed.</returns>
		internal Chunk GetChunkFromControl(System.Windows.Forms.Control control)
		{
			// Linear search returning the first chunk whose Control matches, or null when none
			// does.
			foreach (Chunk chunk in this.Chunks)
				if (chunk.Control == control)
					return chunk;

			// Not found.
			return null;
		}

		private int GetChunkWidth(int collapsedChunks)
		{
			// Sums the visible chunks as if the last collapsedChunks indices were collapsed and
			// the rest expanded.
			int width = 0;

			int startChunk = this.Chunks.Count - 1 - collapsedChunks;

			for (int index = this.Chunks.Count - 1; index >= 0; index--)
			{
				Chunk chunk = this.Chunks[index];

				if (chunk.Hidden)
					continue;

				if (index <= startChunk)
					width += chunk.GetPreferredSizeExpanded().Width;
				else
					width += chunk.GetPreferredSizeCollapsed().Width;
			}

			return width;
		}

		public System.Drawing.Size GetPreferredSize()
		{
			this.UpdateChunkSizes();

			// Calculate the preferred height.
			int maxHeight = 0;
			int calculatedWidth = 0;

			// Height is the tallest visible chunk in its current state, and width is the sum of
			// expanded widths, the width at which nothing needs collapsing.
			foreach (Chunk chunk in this.Chunks)
			{
				if (chunk.Hidden)
					continue;

				// Height.
				maxHeight = Math.Max(chunk.GetPreferredSize().Height, maxHeight);

				// Width.
				calculatedWidth += chunk.GetPreferredSizeExpanded().Width;
			}

			return new System.Drawing.Size(calculatedWidth, maxHeight);
		}

		private void UnhookChunkEvents()
		{
			foreach (Chunk chunk in this.Chunks)
			{
				chunk.HiddenChanged -= new EventHandler(this.chunk_HiddenChanged);
			}
		}

		/// <summary>
		/// This method forces all of the chunks to update their sizes.
		/// </summary>
		internal void UpdateChunkSizes()
		{
			foreach (Chunk chunk in this.Chunks)
			{
				chunk.UpdateSize();
			}
		}

		internal ChunksCollection Chunks
		{
			get
			{
				// Created on first use, so enumeration before any AddChunks sees an empty
				// collection.
				if (this.chunks == null)
					this.chunks = new ChunksCollection();

				return this.chunks;
			}
		}

		public void AddChunk(System.Windows.Forms.Control control)
		{
			this.AddChunks(new System.Windows.Forms.Control[] { control });
		}

		public void AddChunks(System.Windows.Forms.Control[] controls)
		{
			// A null or empty array is a no-op, with no relayout.
			if (controls == null || controls.Length == 0)
				return;

			this.UnhookChunkEvents();

			Chunk[] chunks = new Chunk[controls.Length];

			for (int i = 0; i < controls.Length; i++)
			{
				System.Windows.Forms.Control control = controls[i];
				Chunk chunk = new Chunk();
				// Each chunk takes the control's Text as its caption before the control is
				// assigned.
				chunk.Text = control.Text;
				chunk.Control = control;
				chunks[i] = chunk;
				chunk.HiddenChanged += new EventHandler(this.chunk_HiddenChanged);
			}

			// The chunks join the collection here; LayoutChunks then adds them to Controls.
			this.Chunks.AddRange(chunks);
			this.HookChunkEvents();
			this.LayoutChunks();
		}

		private void ChunkContainer_Resize(object sender, System.EventArgs e)
		{
			this.LayoutChunks();
		}

		private void ChunkSizeChanged(object sender, EventArgs e)
		{
			this.LayoutChunks();
		}

		private void chunk_HiddenChanged(object sender, EventArgs e)
		{
			this.LayoutChunks();
		}

		protected override void OnControlAdded(ControlEventArgs e)
		{
			// Every child, chunk or not, gets SizeChanged hooked to layout; layout resizes chunks,
			// so it can re-enter itself.
			e.Control.SizeChanged += new EventHandler(ChunkSizeChanged);
		}

		protected override void OnControlRemoved(ControlEventArgs e)
		{
			e.Control.SizeChanged -= new EventHandler(ChunkSizeChanged);
		}
	}
}
