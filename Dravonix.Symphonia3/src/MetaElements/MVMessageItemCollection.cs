/*
 * Presents an owner's message items as a read-only ICollection. Count and every item are fetched
 * from the owner on each call; nothing is cached. The indexer and FindMessageItem call the owner's
 * GetMessageItem by position or by name. The nested enumerator rereads Count at each step, so it
 * follows the owner's current state and has no change detection.
 */
namespace Dravonix.Symphonia3.MetaElements;

using System;
using System.Collections;
using System.Diagnostics.CodeAnalysis;
using Dravonix.Symphonia3.Definition;

public sealed class MVMessageItemCollection : ICollection
{
	IMVMessageItemCollection owner;

	internal MVMessageItemCollection(IMVMessageItemCollection owner)
	{
		this.owner = owner;
	}

	/// <summary>
	/// This returns true; callers may lock on SyncRoot.
	/// </summary>
	public bool IsSynchronized
	{
		get
		{
			return true;
		}
	}

	public int Count
	{
		get
		{
			return owner.MessageItemCount;
		}
	}

	public void CopyTo(Array array, int index) 
	{
		// Count is read once, before the argument checks, and that value drives both the space
		// check and the copy. With an array of length 5, an index of 3 and a count of 3, the 2
		// free slots are too few, so the call throws.
		int count = this.Count;
    if (array == null)
    {
      throw new ArgumentNullException("array", "array is null");
    }
    if (index < 0)
    {
      throw new ArgumentOutOfRangeException("index", index, "index is less than zero: " + index);
    }
		if (array.Rank != 1)
		{
			throw new ArgumentException("array", "array is multidimensional");
		}
    // This check runs even when count is 0, so an index equal to the array length throws.
    if (index >= array.Length)
    {
      throw new ArgumentException("index", "index is equal to or greater than the length of the array: " +
				index + " vs " + array.Length);
    }
    if (count > (array.Length - index))
    {
      throw new ArgumentException("array", "There is insufficient space in the array to copy this collection: " +
				(array.Length - index) +" vs " + count);
    }
		for (int i = 0; i < count; i++)
		{
			// Array.SetValue throws InvalidCastException if the array's element type cannot hold
			// the items.
			array.SetValue(this[i], index + i);
		}
	}

	/// <summary>
	/// The typed overload needs no rank check, because an IMVMessageItem[] is always
	/// one-dimensional.
	/// </summary>
	public void CopyTo(IMVMessageItem[] array, int index) 
	{
		int count = this.Count;
    if (array == null)
    {
      throw new ArgumentNullException("array", "array is null");
    }
    if (index < 0)
    {
      throw new ArgumentOutOfRangeException("index", index, "index is less than zero: " + index);
    }
    if (index >= array.Length)
    {
      throw new ArgumentException("index", "index is equal to or greater than the length of the array: " +
				index + " vs " + array.Length);
    }
    if (count > (array.Length - index))
    {
      throw new ArgumentException("array", "There is insufficient space in the array to copy this collection: " +
				(array.Length - index) +" vs " + count);
    }
		for (int i = 0; i < count; i++)
		{
			array[index + i] = this[i];
		}
	}

	public object SyncRoot
	{
		get
		{
			// Each wrapper is its own lock object, so two wrappers around the same owner do not
			// share a SyncRoot.
			return this;
		}
	}

	public IEnumerator GetEnumerator() 
	{
		return new MVMessageItemCollectionEnumerator(this);
	}

	[SuppressMessage("Microsoft.Design", "CA1034:NestedTypesShouldNotBeVisible")]
	[SuppressMessage("Microsoft.Design", "CA1815:OverrideEqualsAndOperatorEqualsOnValueTypes")]
	private sealed class MVMessageItemCollectionEnumerator: IEnumerator
	{
		MVMessageItemCollection collection;
		int index;
		internal MVMessageItemCollectionEnumerator(MVMessageItemCollection collection)
		{
      this.collection = collection;
      // An index of -1 means the enumerator is positioned before the first item.
      index = -1;
		}
		public void Reset() {
      index = -1;
		}
    public object Current {
      get {
        if (index < 0) {
          throw new InvalidOperationException("Enumerator is before first element - call MoveNext()");
        }
        if (index >= collection.Count) {
          throw new InvalidOperationException("Enumerator is after last element - call Reset()");
        }
        return collection[index];
      }
    }
    public bool MoveNext() {
      // Incrementing before the comparison makes the first call land on item 0. Calls past the end
      // keep increasing index, and Current then throws.
      return (++index < collection.Count);
    }
	}

	public IMVMessageItem this[int index] 
	{
		get 
		{
			return owner.GetMessageItem(index);
		}
	}

	public IMVMessageItem FindMessageItem(string name)
	{
		return owner.GetMessageItem(name);
	}
}
