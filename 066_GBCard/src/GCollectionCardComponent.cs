/*
 * Typed wrapper over a Microsoft.VisualBasic.Collection holding GCardComponent items, so indexes
 * are 1-based and items can also be found by string key. A missing key makes the indexers throw,
 * while FindItem and ExistItem turn that failure into null or false.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace GBCard
{
	public class GCollectionCardComponent
		: System.Collections.IEnumerable, System.Collections.ICollection
	{
		private Collection coll;
		public GCollectionCardComponent()
		{
			this.coll = new Collection();
		}

		/// <summary>
		/// A null Key adds the item without a key, a key already in use makes Collection.Add throw,
		/// and giving both Before and After also throws.
		/// </summary>
		public void Add(GBCard.GCardComponent Value, string Key = null, object Before = null, object After = null)
		{
			this.coll.Add(Value, Key, RuntimeHelpers.GetObjectValue(Before), RuntimeHelpers.GetObjectValue(After));
		}

		public void Remove(string Key)
		{
			this.coll.Remove(Key);
		}

		public void Remove(int Index)
		{
			this.coll.Remove(Index);
		}

		public GBCard.GCardComponent this[int Index]
		{
			get
			{
				// Index is 1-based, so this[1] returns the first item added.
				return (GCardComponent)this.coll[Index];
			}
		}

		public GBCard.GCardComponent this[string Key]
		{
			get
			{
				return (GCardComponent)this.coll[Key];
			}
		}

		public System.Collections.IEnumerator GetEnumerator()
		{
			return this.coll.GetEnumerator();
		}

		public void CopyTo(Array array, int index)
		{
			((System.Collections.ICollection)this.coll).CopyTo(array, index);
		}

		public int Count
		{
			get
			{
				return this.coll.Count;
			}
		}

		public bool IsSynchronized
		{
			get
			{
				return ((System.Collections.ICollection)this.coll).IsSynchronized;
			}
		}

		public object SyncRoot
		{
			get
			{
				return ((System.Collections.ICollection)this.coll).SyncRoot;
			}
		}

		public bool Contains(GBCard.GCardComponent value)
		{
			return ((System.Collections.IList)this.coll).Contains(value);
		}

		public int IndexOf(GBCard.GCardComponent value)
		{
			// IList.IndexOf on the collection is 0-based, so adding 1 matches the 1-based indexer,
			// and an item not present gives -1 + 1 = 0.
			return ((System.Collections.IList)this.coll).IndexOf(value) + 1;
		}

		public GBCard.GCardComponent FindItem(string key)
		{
			try
			{
				return (GCardComponent)this.coll[key];
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			return null;
		}

		public bool ExistItem(string key)
		{
			try
			{
				RuntimeHelpers.GetObjectValue(this.coll[key]);
				return true;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			return false;
		}
	}
}
