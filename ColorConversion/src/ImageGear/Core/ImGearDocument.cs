/*
 * Holds a document's page list and keeps each page's link to its document in step with membership.
 * ImGearDocumentPageArray wraps an ArrayList: adding, inserting or assigning a page first refuses
 * one whose Document is already set, then links it to Owner, while removing or clearing a page
 * unlinks it. ImGearDocument creates its page array and sets itself as Owner. Cloning deep-copies
 * every page and the metadata, and the private constructor links the copies to the new document.
 * Null entries are allowed and are skipped when linking.
 */
using System;
using System.Collections;
using System.Security.Permissions;

namespace ImageGear.Core
{
	public class ImGearDocumentPageArray: IList, ICloneable
	{
		internal ImGearDocumentPageArray()
		{
		}

		private ImGearDocumentPageArray(ArrayList collection)
		{
			Items = collection;
		}

	#region ICloneable Members
		object ICloneable.Clone()
		{
			return this.Clone();
		}
		/// <summary>
		/// Page order and null slots carry over; the copy has no Owner until an ImGearDocument
		/// takes it.
		/// </summary>
		public ImGearDocumentPageArray Clone()
		{
			ImGearPage page = null;
			ArrayList array = new ArrayList(Items.Count);

			for (int i = 0; i < Items.Count; i++) 
			{
			    page = (ImGearPage)Items[i];
				if (page != null) 
				{
					array.Add(page.Clone());
				}
				else
					array.Add(null);
			}
			
			return new ImGearDocumentPageArray(array);
		}
	#endregion

		public virtual void CopyTo(Array array, int index)
		{
			if (array is ImGearPage[])
			{
				ImGearPage[] dstArray = (ImGearPage[])array;
				// Copies at most as many pages as fit after index; each copied page is a clone, a
				// null slot stays null, and a destination other than ImGearPage[] raises
				// PARAMETER_HAS_INVALID_VALUE.
				int length = System.Math.Min(array.Length - index, Items.Count);
				for (int i = 0; i < length; i++)
					dstArray[index + i] = Items[i] == null ? null : (ImGearPage)((ImGearPage)Items[i]).Clone();
			}
			else
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
		}
		
		public int Count 
		{
			get { return Items.Count; }
		}
		public bool IsSynchronized 
		{
			get { return Items.IsSynchronized; }
		}
		public object SyncRoot 
		{
			get { return Items.SyncRoot; }
		}
		public System.Collections.IEnumerator GetEnumerator()
		{
			return PagesEnum;
		}
		// The enumerator of the pages; a document that loads its pages on demand (the PDF
		// document's page array) gives its own.
		internal virtual System.Collections.IEnumerator PagesEnum
		{
			get { return Items.GetEnumerator(); }
		}
		/// <summary>
		/// The owner check runs before the list changes, so a page already in any document,
		/// including this one, throws and leaves the list as it was.
		/// </summary>
		public virtual int Add(ImGearPage page) 
		{ 
			int retVal = 0;
			CheckPageOwner(page); 
			retVal = Items.Add(page); 
			if (page != null)
				page.AssignDocument(Owner);
			return retVal;
		}
		int System.Collections.IList.Add(object value) 
		{ 
			return this.Add((ImGearPage)value); 
		}
		public virtual void Clear() 
		{ 
			// Cleared pages lose their document link, as in Remove and RemoveAt.
			foreach (ImGearPage page in Items)
				if (page != null)
					page.ClearDocument();
			Items.Clear(); 
		}
		public bool Contains(ImGearPage value)
		{
			return Items.Contains(value);
		}
		bool System.Collections.IList.Contains(object value)
		{
			return this.Contains((ImGearPage)value);
		}
		public int IndexOf(ImGearPage value)
		{
			return Items.IndexOf(value);
		}
		int System.Collections.IList.IndexOf(object value)
		{
			return this.IndexOf((ImGearPage)value);
		}
		public virtual void Insert(int index, ImGearPage page) 
		{ 
			CheckPageOwner(page); 
			Items.Insert(index, page);
			if (page != null)
				page.AssignDocument(Owner);
		}
		void System.Collections.IList.Insert(int index, object value) 
		{ 
			this.Insert(index, (ImGearPage)value); 
		}
		public bool IsFixedSize { get { return Items.IsFixedSize; } }
		public bool IsReadOnly { get { return Items.IsReadOnly; } }
		public virtual void Remove(ImGearPage value) 
		{ 
			// Only the first matching slot is removed.
			int index = Items.IndexOf(value);
			if (index >= 0)
			{
				Items.RemoveAt(index); 
				value.ClearDocument();
			}
		}
		void System.Collections.IList.Remove(object value) 
		{ 
			this.Remove((ImGearPage)value); 
		}
		public virtual void RemoveAt(int index) 
		{ 
			ImGearPage page = (ImGearPage)Items[index];
			Items.RemoveAt(index); 
			if (page != null)
				page.ClearDocument();
		}
		public virtual ImGearPage this[int index]
		{
			get { return (ImGearPage)Items[index]; }
			set
			{ 
				// This check runs before anything changes. The replaced page is unlinked before
				// the new one is stored and linked, so assigning a slot its own page throws,
				// because that page still has a Document.
				CheckPageOwner(value);

				ImGearPage oldPage = (ImGearPage)Items[index];
				if (oldPage != null)
					oldPage.ClearDocument();
				ImGearPage newPage = (Items[index] = value) as ImGearPage;
				if (newPage != null)
					value.AssignDocument(Owner);
			}
		}
		object System.Collections.IList.this[int index]
		{
			get { return this[index]; }
			set { this[index] = (ImGearPage)value; }
		}
		
		/// <summary>
		/// Null pages pass; a page whose Document is already set raises OWNER_ALREADY_ASSIGNED.
		/// </summary>
		private static void CheckPageOwner(ImGearPage page)
		{
			if (page != null && page.Document != null)
				ImGearException.ThrowError(ImGearErrorCodes.OWNER_ALREADY_ASSIGNED);
		}
		internal ImGearDocument Owner;
		internal ArrayList Items = new ArrayList();
	}

	public class ImGearDocument: ICloneable
	{
		public ImGearDocument()
		{
			MetadataHead = new ImGearMetadataHead();
			PageArray = new ImGearDocumentPageArray();
			PageArray.Owner = this;
		}
		/// <summary>
		/// Links every non-null page to this document, which is how Clone hands its copied pages
		/// over.
		/// </summary>
		private ImGearDocument(ImGearDocumentPageArray pages, ImGearMetadataHead metadatasHead)
		{
			PageArray = pages;
			PageArray.Owner = this;

			foreach(ImGearPage page in PageArray)
				if (page != null)
					page.AssignDocument(this);

			MetadataHead = metadatasHead;
		}
		
		public ImGearMetadataHead Metadata { get { return MetadataHead; } }
		public virtual ImGearDocumentPageArray Pages { get { return PageArray; } }

	#region ICloneable Members
		object ICloneable.Clone()
		{
			return this.Clone();
		}
		/// <summary>
		/// The page list is new, its pages are clones linked to the new document, and the metadata
		/// is cloned as well.
		/// </summary>
		public virtual ImGearDocument Clone()
		{
			return new ImGearDocument(this.PageArray.Clone(), (ImGearMetadataHead)MetadataHead.Clone());
		}
	#endregion

		protected ImGearDocumentPageArray PageArray;
		protected ImGearMetadataHead MetadataHead;
	}
}
