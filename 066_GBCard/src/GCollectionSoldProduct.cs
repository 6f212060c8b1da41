/*
 * Same 1-based wrapper over a Microsoft.VisualBasic.Collection, here typed for GSoldProduct items.
 * The int and string indexers cast the stored object, and FindItem and ExistItem catch the
 * exception a missing key raises.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace GBCard
{
	public class GCollectionSoldProduct
		: System.Collections.IEnumerable, System.Collections.ICollection
	{
		private Collection coll;
		public GCollectionSoldProduct()
		{
			this.coll = new Collection();
		}

		public void Add(GBCard.GSoldProduct Value, string Key = null, object Before = null, object After = null)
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

		public GBCard.GSoldProduct this[int Index]
		{
			get
			{
				// 1-based, so index 1 is the first item, and 0 or a value above Count throws.
				return (GSoldProduct)this.coll[Index];
			}
		}

		public GBCard.GSoldProduct this[string Key]
		{
			get
			{
				return (GSoldProduct)this.coll[Key];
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

		public bool Contains(GBCard.GSoldProduct value)
		{
			return ((System.Collections.IList)this.coll).Contains(value);
		}

		public int IndexOf(GBCard.GSoldProduct value)
		{
			// Converts the 0-based IList position to the 1-based one the indexer expects. For
			// example, the third item gives 2 + 1 = 3, and a missing item gives 0.
			return ((System.Collections.IList)this.coll).IndexOf(value) + 1;
		}

		public GBCard.GSoldProduct FindItem(string key)
		{
			// A missing key makes the indexer throw, and the catch records and then clears the
			// error in the Visual Basic Err state before falling through to return null.
			try
			{
				return (GSoldProduct)this.coll[key];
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
