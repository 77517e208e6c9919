/*
 * Keeps the container's chunks in order as a CollectionBase list with a typed AddRange and a
 * read-only indexer.
 */
using System;
using System.Collections;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for ChunksCollection.
	/// </summary>
	internal class ChunksCollection : CollectionBase
	{
		internal ChunksCollection()
		{
		}

		internal void AddRange(Chunk[] chunks)
		{
			// All chunks are checked before any is added, so one already present throws and leaves
			// the collection unchanged; repeats within the given array are not checked.
			foreach (Chunk chunk in chunks)
			{
				if (this.List.Contains(chunk))
					throw new ArgumentException("Control is already in the collection");
			}

			foreach (Chunk chunk in chunks)
				this.List.Add(chunk);
		}

		internal Chunk this[int index]
		{
			get
			{
				return (Chunk)this.List[index];
			}
		}
	}
}
