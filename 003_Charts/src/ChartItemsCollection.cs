/*
 * Growable array of items. Every Add or Remove allocates a new array one slot larger or smaller
 * and copies the kept items across in their original order, so Items always exposes the current
 * backing array.
 */
namespace Charts
{
	public class ChartItemsCollection<T>
	{
		private T[] items=new T[0];

		public T[] Items
		{
			get
			{
				return items;
			}
		}

		public int Count
		{
			get
			{
				return items.Length;
			}
		}

		public T this[int n]
		{
			get
			{
				return items[n];
			}
		}

		public void Add(T item)
		{
			int n=items.Length;
			T[] list=new T[n+1];
			for (int i=0;i<n;i++) list[i]=items[i];
			list[n]=item;
			items=list;
		}

		public bool Remove(int p)
		{
			int n=items.Length;
			// An index past the end returns false and leaves the items unchanged.
			if (p>=n) return false;
			int j=0;
			T[] list=new T[n-1];
			for (int i=0;i<n;i++) if (i!=p) list[j++]=items[i];
			items=list;
			return true;
		}

		public bool Remove(T item)
		{
			int n=items.Length;
			if (n<1) return false;
			int j=0;
			while (j<n && (object)items[j]!=(object)item) j++;
			if (j>=n) return false;
			T[] list=new T[n-1];
			j=0;
			for (int i=0;i<n;i++) if ((object)items[i]!=(object)item) list[j++]=items[i];
			items=list;
			return true;
		}
	}
}
