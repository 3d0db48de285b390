/*
 * Groups input errors by what they were raised on: segments are keyed by their token and other
 * elements by the element itself. AddError appends to the item's list, RemoveErrors drops the
 * whole list, RefreshSegment updates the stored parent and index for a segment's errors, and
 * enumeration flattens all lists into one sequence of InputError objects.
 */
using System.Collections;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Parser
{
	/// <summary>
	/// The basic container for holding all input errors.
	/// </summary>
	internal sealed class InputErrorCollection : IEnumerable
	{
		private Hashtable errors;

		internal InputErrorCollection()
		{
			errors = new System.Collections.Hashtable();
		}

		public IEnumerator GetEnumerator()
		{
			return new InputErrorCollectionEnumerator(errors);
		}

		/// <summary>
		/// Inserts the specified error into the InputErrorCollection.
		/// </summary>
		/// <param name="elem">The item to which to attach the error.</param>
		/// <param name="error">The error being recorded.</param>
		internal void AddError(InternalElement elem, ValidationError error)
		{
			object id;
			// RemoveErrors and RefreshSegment derive the same key, so all three methods reach the
			// same list for a segment.
			if (elem is SegmentImplBase)
				id = ((SegmentImplBase)elem).Token;
			else
				id = elem;
			ArrayList list = (ArrayList)(errors[id]);
			if (list == null)
			{
				list = new ArrayList();
				errors[id] = list;
			}
			list.Add(new InputError(id, error));
		}

		internal void AddError(InputError error)
		{
			ArrayList list = (ArrayList)(errors[error.Object]);
			if (list == null)
			{
				list = new ArrayList();
				errors[error.Object] = list;
			}
			list.Add(error);
		}
		/// <summary>
		/// Refreshes the parent settings for errors on this segment.
		/// </summary>
		/// <param name="segment">The segment to refresh.</param>
		internal void RefreshSegment(SegmentImplBase segment)
		{
			SegmentToken token = segment.Token;
			ArrayList list = (ArrayList)(errors[token]);
			if (list != null)
			{
				foreach (InputError inputError in list)
				{
					// Keeps each error's parent and index current so that GetError can reload the
					// segment from the serializer.
					inputError.SetSegmentSettings(segment.parentElement, segment.index);
				}
			}
		}
		internal void RemoveErrors(InternalElement elem)
		{
			object id;
			if (elem is SegmentImplBase)
				id = ((SegmentImplBase)elem).Token;
			else
				id = elem;
			errors.Remove(id);
		}
		internal void Clear()
		{
			errors.Clear();
		}
		 
		/// <summary>
		/// Walks the table's lists one after another; the order across items follows the Hashtable
		/// and not the order in which errors were added.
		/// </summary>
		private sealed class InputErrorCollectionEnumerator : IEnumerator
		{

			private Hashtable errors;
			private IEnumerator tableEnum;
			private IEnumerator listEnum;

			public void Reset()
			{
				tableEnum = errors.GetEnumerator();
				listEnum = null;
			}

			public object Current
			{
				get
				{
					if (listEnum == null)
						throw new System.InvalidOperationException("Before first element - call MoveNext()");
					if (tableEnum == null)
						throw new System.InvalidOperationException("After last element - call Reset()");
					return listEnum.Current;
				}
			}

			public bool MoveNext()
			{
				// Skips ahead to the next non-empty list; at the end tableEnum is set to null, so
				// Current then reports that enumeration is past the last element until Reset.
				while ((listEnum == null) || (!listEnum.MoveNext()))
				{
					if (!tableEnum.MoveNext())
					{
						tableEnum = null;
						return false;
					}
					ArrayList temp = (ArrayList)(((DictionaryEntry)tableEnum.Current).Value);
					listEnum = temp.GetEnumerator();
				}
				return true;
			}

			internal InputErrorCollectionEnumerator(Hashtable errors)
			{
				this.errors = errors;
				tableEnum = errors.GetEnumerator();
			}
		}
	}
}
