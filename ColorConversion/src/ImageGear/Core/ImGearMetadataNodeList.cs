/*
 * Holds the child nodes of a metadata tree in an ArrayList and keeps each node's parent link in
 * step with membership. Adding or inserting validates the node and sets its parent to OwnerTree;
 * removing, clearing or replacing a node clears its parent. Lookups by tag, enum or name scan
 * linearly and return the first match, and path lookups descend through the Children lists of
 * ImGearMetadataTree nodes. Sort and RecursiveSort are unstable, while SortNodes and
 * SortNodesRecursive keep equal nodes in their original order. A list from the parameterless
 * constructor or Clone has no owner until SetOwner assigns one, which is allowed only once.
 */
namespace ImageGear.Core
{
    using System;
    using System.Collections;

    public sealed class ImGearMetadataNodeList : IList, ICollection, IEnumerable, ICloneable
    {
        /// <summary>
        /// Tree whose children this list holds; every node added is given it as parent, and it may
        /// be null.
        /// </summary>
        internal ImGearMetadataTree OwnerTree;
        private ArrayList items;

        internal ImGearMetadataNodeList()
        {
            items = new ArrayList();
        }

        /// <summary>
        /// Assigns the owner once and reparents nodes already in the list; a second call reports
        /// OWNER_ALREADY_ASSIGNED even when the owner is the same.
        /// </summary>
        internal void SetOwner(ImGearMetadataTree owner)
        {
            if (OwnerTree != null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.OWNER_ALREADY_ASSIGNED, "Metadata list already has owner.");
            }
            OwnerTree = owner;
            foreach (ImGearMetadataNode node in items)
            {
                node.SetParent(owner);
            }
        }

        /// <summary>
        /// Takes the given ArrayList as it is and sets the owner without touching any node's
        /// parent; Clone calls it with a null owner.
        /// </summary>
        private ImGearMetadataNodeList(ArrayList nodes, ImGearMetadataTree owner)
        {
            items = nodes;
            OwnerTree = owner;
        }

        /// <summary>
        /// Linear scan: with duplicate tags the earliest node wins, and no match gives null.
        /// </summary>
        public ImGearMetadataNode LookUp(int tag)
        {
            foreach (ImGearMetadataNode node in items)
            {
                if (node.Tag == tag)
                {
                    return node;
                }
            }
            return null;
        }

        /// <summary>
        /// The enum is converted to its integer value, so a value from any enum type matches a node
        /// whose tag equals that number.
        /// </summary>
        public ImGearMetadataNode LookUp(Enum tag)
        {
            return LookUp(Convert.ToInt32(tag));
        }

        public ImGearMetadataNode LookUp(string name)
        {
            foreach (ImGearMetadataNode node in items)
            {
                if (node.Name == name)
                {
                    return node;
                }
            }
            return null;
        }

        /// <summary>
        /// Walks one path step per element. Each non-final step must match a tree node, whose
        /// Children become the next list to search; the final step may match any node. An empty
        /// path returns null.
        /// </summary>
        public ImGearMetadataNode LookUp(Enum[] path)
        {
            ImGearMetadataNodeList list = this;
            ImGearMetadataNode node = null;
            foreach (Enum enum2 in path)
            {
                int num = Convert.ToInt32(enum2);
                bool flag = false;
                foreach (ImGearMetadataNode node3 in list)
                {
                    if (node3.Tag == num)
                    {
                        // Both sides are Enum objects, so this is a reference comparison with the
                        // array's last element.
                        if (enum2 != path[path.Length - 1])
                        {
                            // A matching node that is not a tree does not end the step; scanning
                            // goes on among later siblings with the same tag.
                            if (node3 is ImGearMetadataTree)
                            {
                                list = (node3 as ImGearMetadataTree).Children;
                                flag = true;
                            }
                        }
                        else
                        {
                            flag = true;
                        }
                        // node is also updated for a non-tree match, but a step with no tree match
                        // returns null below, so only a final-step match is ever returned.
                        node = node3;
                        if (flag)
                        {
                            break;
                        }
                    }
                }
                if (!flag)
                {
                    return null;
                }
            }
            return node;
        }

        /// <summary>
        /// Same walk by name, except that the first name match at each step decides. If that match
        /// is not a tree on a non-final step, the walk stops and null is returned. An empty path
        /// also returns null.
        /// </summary>
        public ImGearMetadataNode LookUp(string[] path)
        {
            ImGearMetadataNodeList list = this;
            ImGearMetadataNode node = null;
            bool flag = true;
            for (int i = 0; i < path.Length; i++)
            {
                flag = false;
                for (int j = 0; j < list.Count; j++)
                {
                    if (list[j].Name == path[i])
                    {
                        if (i == (path.Length - 1))
                        {
                            node = list[j];
                            flag = true;
                            break;
                        }
                        if (!(list[j] is ImGearMetadataTree))
                        {
                            break;
                        }
                        list = (list[j] as ImGearMetadataTree).Children;
                        flag = true;
                        break;
                    }
                }
                if (!flag)
                {
                    break;
                }
            }
            return node;
        }

        /// <summary>
        /// Null when the path is not found or ends at a tree rather than a leaf.
        /// </summary>
        public ImGearMetadataLeaf LookUpLeaf(string[] path)
        {
            return (LookUp(path) as ImGearMetadataLeaf);
        }

        /// <summary>
        /// Checks only the first node with this tag; null if that node is missing or is not a leaf.
        /// </summary>
        public ImGearMetadataLeaf LookUpLeaf(int tag)
        {
            ImGearMetadataNode node = LookUp(tag);
            if ((node != null) && (node is ImGearMetadataLeaf))
            {
                return (ImGearMetadataLeaf) node;
            }
            return null;
        }

        internal ImGearMetadataLeaf LookUpLeaf3(Enum tag)
        {
            return LookUpLeaf(Convert.ToInt32(tag));
        }

        internal ImGearMetadataLeaf LookUpLeaf2(Enum[] path)
        {
            ImGearMetadataNode node = LookUp(path);
            return (node as ImGearMetadataLeaf);
        }

        /// <summary>
        /// Gives the same result as LookUpLeaf2.
        /// </summary>
        internal ImGearMetadataLeaf FindNode(Enum[] path)
        {
            return LookUpLeaf2(path);
        }

        /// <summary>
        /// Returns null when the first node with this tag is not a tree, even if a later node with
        /// the same tag is one.
        /// </summary>
        internal ImGearMetadataTree GetTree(int tag)
        {
            ImGearMetadataNode node = LookUp(tag);
            return (node as ImGearMetadataTree);
        }

        internal ImGearMetadataTree GetTree(Enum tag)
        {
            return this.GetTree(Convert.ToInt32(tag));
        }

        internal ImGearMetadataTree GetTree(string name)
        {
            ImGearMetadataNode node = LookUp(name);
            return (node as ImGearMetadataTree);
        }

        internal ImGearMetadataTree GetTree(string[] path)
        {
            ImGearMetadataNode node = LookUp(path);
            return (node as ImGearMetadataTree);
        }

        internal ImGearMetadataTree GetTree(Enum[] path)
        {
            ImGearMetadataNode node = LookUp(path);
            return (node as ImGearMetadataTree);
        }

        /// <summary>
        /// ArrayList.Sort uses the nodes' own comparison and is not stable, so nodes that compare
        /// equal may swap places; SortNodes keeps their order.
        /// </summary>
        public void Sort()
        {
            items.Sort();
        }

        /// <summary>
        /// Sorts this level, then each tree child's list in turn, depth first.
        /// </summary>
        public void RecursiveSort()
        {
            items.Sort();
            foreach (ImGearMetadataNode node in items)
            {
                if (node is ImGearMetadataTree)
                {
                    (node as ImGearMetadataTree).Children.RecursiveSort();
                }
            }
        }

        /// <summary>
        /// Stable sort: keys hold each node's original position, and after sorting by node, each
        /// run of equal nodes is re-sorted by those positions. For example, [B0, A1, B2] with the B
        /// nodes equal may sort to [A1, B2, B0] with keys [1, 2, 0]. Re-sorting the run by keys 2
        /// and 0 then gives [A1, B0, B2].
        /// </summary>
        internal void SortNodes()
        {
            int count = items.Count;
            ImGearMetadataNode[] array = (ImGearMetadataNode[]) items.ToArray(typeof(ImGearMetadataNode));
            int[] keys = new int[count];
            for (int i = 0; i < count; i++)
            {
                keys[i] = i;
            }
            // Sorts the nodes and carries their original indices along in step.
            Array.Sort<ImGearMetadataNode, int>(array, keys);
            int startIndex = 0;
            while (startIndex < count)
            {
                int index = startIndex + 1;
                while (index < count)
                {
                    // A run ends at the first node that compares unequal to the run's first node.
                    if (array[startIndex].CompareTo(array[index]) != 0)
                    {
                        break;
                    }
                    index++;
                }
                if ((startIndex + 1) != index)
                {
                    // Sorts this run by original index and reorders the nodes in step.
                    Array.Sort<int, ImGearMetadataNode>(keys, array, startIndex, index - startIndex);
                }
                startIndex = index;
            }
            // A fresh ArrayList replaces items; the nodes and their parent links are unchanged.
            items = new ArrayList(array);
        }

        /// <summary>
        /// Stable sort of this level, then of every tree child's list, depth first.
        /// </summary>
        internal void SortNodesRecursive()
        {
            this.SortNodes();
            foreach (ImGearMetadataNode node in items)
            {
                if (node is ImGearMetadataTree)
                {
                    (node as ImGearMetadataTree).Children.SortNodesRecursive();
                }
            }
        }

        /// <summary>
        /// Clones each node through its own Clone and returns a list with no owner, so SetOwner can
        /// still give it one.
        /// </summary>
        public ImGearMetadataNodeList Clone()
        {
            ArrayList nodes = new ArrayList(items.Count);
            for (int i = 0; i < items.Count; i++)
            {
                nodes.Add(((ImGearMetadataNode) items[i]).Clone());
            }
            return new ImGearMetadataNodeList(nodes, null);
        }

        object ICloneable.Clone()
        {
            return this.Clone();
        }

        public void CopyTo(Array array, int index)
        {
            items.CopyTo(array, index);
        }

        public int Count
        {
            get
            {
                return items.Count;
            }
        }

        public bool IsSynchronized
        {
            get
            {
                return items.IsSynchronized;
            }
        }

        public object SyncRoot
        {
            get
            {
                return items.SyncRoot;
            }
        }

        /// <summary>
        /// Enumerates items directly; changing the list during a foreach over it makes the
        /// ArrayList enumerator throw.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return items.GetEnumerator();
        }

        /// <summary>
        /// Validation comes before the node is stored and given OwnerTree as parent; the result is
        /// the node's new index.
        /// </summary>
        public int Add(ImGearMetadataNode node)
        {
            int num = 0;
            this.ValidateNode(node);
            num = items.Add(node);
            node.SetParent(OwnerTree);
            return num;
        }

        /// <summary>
        /// Inserts before the first node with a larger tag, so after any equal tags; for tags [1,
        /// 3, 3, 5], a new 3 goes at index 3. The return value is 0 whatever the position.
        /// </summary>
        public int AddOrdered(ImGearMetadataNode node)
        {
            int num = 0;
            this.ValidateNode(node);
            int index = 0;
            for (index = 0; index < items.Count; index++)
            {
                if (((ImGearMetadataNode) items[index]).Tag > node.Tag)
                {
                    break;
                }
            }
            items.Insert(index, node);
            node.SetParent(OwnerTree);
            return num;
        }

        /// <summary>
        /// Only the first node with the same tag is removed, with its parent cleared, and the new
        /// node is appended at the end rather than at the old position.
        /// </summary>
        internal int AddOrReplace(ImGearMetadataNode newNode)
        {
            ImGearMetadataNode node = LookUp(newNode.Tag);
            if (node != null)
            {
                Remove(node);
            }
            return Add(newNode);
        }

        /// <summary>
        /// A value that is not an ImGearMetadataNode fails the cast with InvalidCastException, as
        /// in the other IList members.
        /// </summary>
        int IList.Add(object value)
        {
            return Add((ImGearMetadataNode) value);
        }

        /// <summary>
        /// Parents of the removed nodes are cleared here, as in Remove and RemoveAt.
        /// </summary>
        public void Clear()
        {
            foreach (ImGearMetadataNode node in items)
            {
                node.ClearParent();
            }
            items.Clear();
        }

        /// <summary>
        /// Membership uses ArrayList.Contains, which compares with Equals.
        /// </summary>
        public bool Contains(ImGearMetadataNode node)
        {
            return items.Contains(node);
        }

        bool IList.Contains(object value)
        {
            return this.Contains((ImGearMetadataNode) value);
        }

        public int IndexOf(ImGearMetadataNode node)
        {
            return items.IndexOf(node);
        }

        int IList.IndexOf(object value)
        {
            return this.IndexOf((ImGearMetadataNode) value);
        }

        public void Insert(int index, ImGearMetadataNode node)
        {
            this.ValidateNode(node);
            items.Insert(index, node);
            node.SetParent(OwnerTree);
        }

        void IList.Insert(int index, object value)
        {
            this.Insert(index, (ImGearMetadataNode) value);
        }

        /// <summary>
        /// items is always a plain ArrayList, so both this and IsReadOnly are false.
        /// </summary>
        public bool IsFixedSize
        {
            get
            {
                return items.IsFixedSize;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return items.IsReadOnly;
            }
        }

        /// <summary>
        /// ClearParent runs on the node whether or not the list held it.
        /// </summary>
        public void Remove(ImGearMetadataNode node)
        {
            items.Remove(node);
            node.ClearParent();
        }

        /// <summary>
        /// Removes the first node whose tag equals id and does nothing when none matches.
        /// </summary>
        public void Remove(int id)
        {
            ImGearMetadataNode node = LookUp(id);
            if (node != null)
            {
                Remove(node);
            }
        }

        public void Remove(string name)
        {
            ImGearMetadataNode node = LookUp(name);
            if (node != null)
            {
                Remove(node);
            }
        }

        void IList.Remove(object value)
        {
            Remove((ImGearMetadataNode) value);
        }

        /// <summary>
        /// The node is fetched before removal so its parent can still be cleared.
        /// </summary>
        public void RemoveAt(int index)
        {
            ImGearMetadataNode node = (ImGearMetadataNode) items[index];
            items.RemoveAt(index);
            node.ClearParent();
        }

        public ImGearMetadataNode this[int index]
        {
            get
            {
                return (ImGearMetadataNode) items[index];
            }
            // The new node is validated first, so if validation throws, the old node keeps its
            // slot and its parent.
            set
            {
                this.ValidateNode(value);
                ((ImGearMetadataNode) items[index]).ClearParent();
                items[index] = value;
                value.SetParent(OwnerTree);
            }
        }

        object IList.this[int index]
        {
            get
            {
                return this[index];
            }
            set
            {
                this[index] = (ImGearMetadataNode) value;
            }
        }

        /// <summary>
        /// Rejects a head node, a node that already has a parent, and a node equal to
        /// OwnerTree.GetParentOrSelf(). These report INVALID_TYPE, OWNER_ALREADY_ASSIGNED and
        /// CYCLIC_REFERENCE respectively. Because of the parent check, a node must be removed from
        /// one list before it is added to another.
        /// </summary>
        private void ValidateNode(ImGearMetadataNode node)
        {
            if (node is ImGearMetadataHead)
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "Metadata head can not be set as a child node.");
            }
            if (node.Parent != null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.OWNER_ALREADY_ASSIGNED);
            }
            // Skipped when the list has no owner.
            if ((OwnerTree != null) && (OwnerTree.GetParentOrSelf() == node))
            {
                ImGearException.ThrowError(ImGearErrorCodes.CYCLIC_REFERENCE);
            }
        }
    }
}
