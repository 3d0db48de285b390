/*
 * A page list for one document, backed by an ArrayList, that keeps each page's document link in
 * step with membership. Add, Insert and the indexer setter, plus the IList forms that cast and
 * forward to them, first reject a page that already has a Document and then call EB with this
 * list's document. Remove, RemoveAt, Clear and the setter call FB on any page that leaves. Null
 * slots are allowed and skip both calls. Clone and CopyTo hand out page clones rather than the
 * stored instances, while ReadOnly wraps the same underlying list.
 */
namespace ImageGear.Core
{
    using System;
    using System.Collections;

    public class ImGearDocumentPageArray : IList, ICollection, IEnumerable, ICloneable
    {
        /// <summary>
        /// This is the backing store. ReadOnly can share it between two wrappers.
        /// </summary>
        internal ArrayList arrayList = new ArrayList();
        /// <summary>
        /// This document is passed to EB for pages that join. No code in this class assigns it
        /// except ReadOnly, which copies it from the source list.
        /// </summary>
        internal ImGearDocument document;

        internal ImGearDocumentPageArray()
        {
        }

        private ImGearDocumentPageArray(ArrayList arrayList)
        {
            this.arrayList = arrayList;
        }

        internal static ImGearDocumentPageArray ReadOnly(ImGearDocumentPageArray list)
        {
            // ArrayList.ReadOnly wraps rather than copies, so the wrapper sees later changes made
            // through the original list, and its own mutators throw NotSupportedException.
            ArrayList list2 = ArrayList.ReadOnly(list.arrayList);
            ImGearDocumentPageArray array = new ImGearDocumentPageArray(list2);
            array.document = list.document;
            return array;
        }

        object ICloneable.Clone()
        {
            return this.Clone();
        }

        public ImGearDocumentPageArray Clone()
        {
            ImGearPage page = null;
            // Each page is replaced by its Clone, and null slots stay null at the same index, so
            // the copy keeps count and order. A read-only source yields a read-only copy.
            ArrayList arrayList = new ArrayList(this.arrayList.Count);
            for (int i = 0; i < this.arrayList.Count; i++)
            {
                page = (ImGearPage)this.arrayList[i];
                if (page != null)
                {
                    arrayList.Add(page.Clone());
                }
                else
                {
                    int index = arrayList.Add(null);
                }
            }
            if (this.arrayList.IsReadOnly)
            {
                return new ImGearDocumentPageArray(ArrayList.ReadOnly(arrayList));
            }
            return new ImGearDocumentPageArray(arrayList);
        }

        public virtual void CopyTo(Array array, int index)
        {
            // Only an ImGearPage[] is accepted; any other array type raises
            // PARAMETER_HAS_INVALID_VALUE.
            if (array is ImGearPage[])
            {
                ImGearPage[] pageArray = (ImGearPage[])array;
                // At most array.Length - index pages are copied, each as a clone. For example, 4
                // pages into a 5-slot array at index 3 copy only the first 2.
                int num = Math.Min((int)(array.Length - index), (int)this.arrayList.Count);
                for (int i = 0; i < num; i++)
                {
                    pageArray[index + i] = ((ImGearPage)this.arrayList[i]).Clone();
                }
            }
            else
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
            }
        }

        public int Count
        {
            get
            {
                return this.arrayList.Count;
            }
        }

        public bool IsSynchronized
        {
            get
            {
                return this.arrayList.IsSynchronized;
            }
        }

        public object SyncRoot
        {
            get
            {
                return this.arrayList.SyncRoot;
            }
        }

        /// <summary>
        /// GetEnumerator goes through this virtual property, so a subclass can change enumeration
        /// by overriding it.
        /// </summary>
        internal virtual IEnumerator EnumeratorInternal
        {
            get
            {
                return this.arrayList.GetEnumerator();
            }
        }

        public IEnumerator GetEnumerator()
        {
            return this.EnumeratorInternal;
        }

        public virtual int Add(ImGearPage page)
        {
            // Validation runs before the store, so a page already tied to a document is rejected
            // and the list is left unchanged.
            ValidateOwner(page);
            int num = this.arrayList.Add(page);
            if (page != null)
            {
                // A null entry is stored but never linked.
                page.EB(this.document);
            }
            return num;
        }

        /// <summary>
        /// Clears the list and calls FB on the removed pages, like Remove and RemoveAt.
        /// </summary>
        public virtual void Clear()
        {
            // The pages are copied out before the list is emptied, so each page is already out of
            // the list when it is processed.
            object[] pages = this.arrayList.ToArray();
            this.arrayList.Clear();
            foreach (object page in pages)
            {
                if (page != null)
                {
                    ((ImGearPage)page).FB();
                }
            }
        }

        public bool Contains(ImGearPage value)
        {
            return this.arrayList.Contains(value);
        }

        public int IndexOf(ImGearPage value)
        {
            return this.arrayList.IndexOf(value);
        }

        public virtual void Insert(int index, ImGearPage page)
        {
            ValidateOwner(page);
            this.arrayList.Insert(index, page);
            if (page != null)
            {
                page.EB(this.document);
            }
        }

        public bool IsFixedSize
        {
            get
            {
                return this.arrayList.IsFixedSize;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return this.arrayList.IsReadOnly;
            }
        }

        public virtual void Remove(ImGearPage value)
        {
            // Pages are matched by Equals and only the first occurrence is removed. A page not in
            // the list is ignored.
            int index = this.arrayList.IndexOf(value);
            if (index >= 0)
            {
                this.arrayList.RemoveAt(index);
                value.FB();
            }
        }

        public virtual void RemoveAt(int index)
        {
            // The page is read before removal so FB can run after it has left the list. An
            // out-of-range index throws before anything changes.
            ImGearPage page = (ImGearPage)this.arrayList[index];
            this.arrayList.RemoveAt(index);
            if (page != null)
            {
                page.FB();
            }
        }

        public virtual ImGearPage this[int index]
        {
            get
            {
                return (ImGearPage)this.arrayList[index];
            }
            set
            {
                // The order matters: the new page is validated before anything changes, then the
                // old occupant is released with FB, then the new page is stored and linked with
                // EB.
                ValidateOwner(value);
                ImGearPage page = (ImGearPage)this.arrayList[index];
                if (page != null)
                {
                    page.FB();
                }
                ArrayList list = this.arrayList;
                int num = index;
                object obj2 = value;
                object obj3 = obj2;
                obj2 = value;
                list[num] = obj2;
                // obj3 holds the incoming value, so EB runs only when a non-null page was
                // assigned.
                if (obj3 != null)
                {
                    value.EB(this.document);
                }
            }
        }

        /// <summary>
        /// The IList members cast to ImGearPage and forward to the typed versions, so a non-null
        /// value of any other type throws InvalidCastException.
        /// </summary>
        bool IList.Contains(object value)
        {
            return this.Contains((ImGearPage)value);
        }

        int IList.IndexOf(object value)
        {
            return this.IndexOf((ImGearPage)value);
        }

        int IList.Add(object value)
        {
            return this.Add((ImGearPage)value);
        }

        void IList.Clear()
        {
            this.Clear();
        }

        void IList.Insert(int index, object value)
        {
            this.Insert(index, (ImGearPage)value);
        }

        void IList.Remove(object value)
        {
            this.Remove((ImGearPage)value);
        }

        object IList.this[int index]
        {
            get
            {
                return this[index];
            }
            set
            {
                this[index] = (ImGearPage)value;
            }
        }

        private static void ValidateOwner(ImGearPage page)
        {
            // A page whose Document is already set raises OWNER_ALREADY_ASSIGNED; null passes.
            if ((page != null) && (page.Document != null))
            {
                ImGearException.ThrowError(ImGearErrorCodes.OWNER_ALREADY_ASSIGNED);
            }
        }
    }
}
