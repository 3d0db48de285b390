/*
 * Holds message elements in a list that can only grow. Add accepts a single IMessageElement or any
 * enumerable of them. The indexer setter, Insert, Remove, RemoveAt and Clear all throw
 * NotSupportedException. IsReadOnly and IsFixedSize report true even though Add still appends. All
 * reads pass straight through to the inner ArrayList.
 */
namespace Dravonix.Symphonia3;

using System.Collections;
using System;

class ElementCollection : IList
{
	ArrayList elements;
	internal ElementCollection()
	{
		elements = new ArrayList();
	}

	public int Count
	{
		get
		{
			return elements.Count;
		}
	}

	public bool IsSynchronized
	{
		get
		{
			return elements.IsSynchronized;
		}
	}

	public object SyncRoot
	{
		get
		{
			return elements.SyncRoot;
		}
	}

	public bool IsFixedSize
	{
		get
		{
			return true;
		}
	}

	public bool IsReadOnly
	{
		get
		{
			return true;
		}
	}

	public object this[int index]
	{
		get
		{
			return elements[index];
		}
		set
		{
		 throw new NotSupportedException("Cannot modify items in a ElementCollection");
		}
	}

	public int Add(object o)
	{
		// A null argument matches neither type test and falls through to the NotSupportedException
		// branch.
		if (o is IMessageElement)
		{
			return elements.Add(o);
		}
		else if (o is IEnumerable)
		{
			try
			{
				// The foreach casts each item to IMessageElement. Items added before a
				// non-matching one stay in the list when the InvalidCastException is rethrown.
				foreach (IMessageElement i in (IEnumerable)o)
				{
					elements.Add(i);
				}
			}
			catch (InvalidCastException e)
			{
				throw new InvalidOperationException("Can only add collections of IMessageElement objects to a ElementCollection", e);
			}
			// Returns the index of the last element in the whole collection. For an empty
			// enumerable added to an empty collection, this is -1.
			return elements.Count - 1;
		}
		else
		{
			throw new NotSupportedException("Cannot add items to a ElementCollection");
		}
	}

	public IEnumerator GetEnumerator()
	{
		return elements.GetEnumerator();
	}

	public void Clear()
	{
	 throw new NotSupportedException("Cannot remove items from the ElementCollection");
	}

	public bool Contains(object o)
	{
		return elements.Contains(o);
	}

	public int IndexOf(object o)
	{
		return elements.IndexOf(o);
	}

	public void Insert(int index, object o)
	{
	 throw new NotSupportedException("Cannot insert items into a ElementCollection");
	}

	public void Remove(object o)
	{
	 throw new NotSupportedException("Cannot remove items from a ElementCollection");
	}

	public void RemoveAt(int index)
	{
		throw new NotSupportedException("Cannot remove items from a ElementCollection");
	}

	public void CopyTo(Array array, int index)
	{
		elements.CopyTo(array, index);
	}
}
