using System;
using System.Collections;
using ImageGear.Formats;
using App.Metadata;

namespace ImageGear.Core
{
	/// <summary>
	/// The ImGearMetadataTree class implements a hierarchical tree structure
	/// representing metadata within an image.
	/// </summary>
	public sealed class ImGearMetadataTree : ImGearMetadataNode, ICloneable
	{
		internal Object ExtraData;

		/// <summary>
		/// The child list is owned by this tree, and every constructor points its OwnerTree back
		/// here.
		/// </summary>
		private ImGearMetadataNodeList m_Children = new ImGearMetadataNodeList();

		/// <summary>
		/// An empty constructor adds no default properties.
		/// </summary>
		public ImGearMetadataTree()
		{
			// We'll cheat and add a back reference here so that we know who our parent is
			m_Children.OwnerTree = this;
		}

		/// <summary>
		/// The constructor sets the Tag to the tag parameter supplied, and the metadata format to
		/// the format parameter.
		/// </summary>
		/// <param name="format">Metadata format of the node.</param>
		/// <param name="tag">The tag value for the node.</param>
		/// <remarks>
		/// The name property is not set with this constructor.
		/// </remarks>
		public ImGearMetadataTree(ImGearMetadataFormats format, Int32 tag)
		{
			// We'll cheat and add a back reference here so that we know who our parent is
			m_Children.OwnerTree = this;

			// The name is not set here, so customName stays null.
			this.Tag = tag;
			this.Format = format;
		}

		/// <summary>
		/// The constructor sets the Tag to the tag parameter supplied, the Name to the string, and
		/// the metadata format to the format parameter.
		/// </summary>
		/// <param name="format">Metadata format of the node.</param>
		/// <param name="tag">The tag value for the node.</param>
		/// <param name="name">The display name of the node.</param>
		public ImGearMetadataTree(ImGearMetadataFormats format, Int32 tag, String name)
		{
			// We'll cheat and add a back reference here so that we know who our parent is
			m_Children.OwnerTree = this;

			this.Tag = tag;
			this.Format = format;
			// The name is copied into a new string; a null name stays null.
			this.customName = (name == null) ? null : String.Copy(name);
		}

		/// <summary>
		/// Private constructor used from Clone so we can set clone's children without another copy
		/// </summary>
		private ImGearMetadataTree(ImGearMetadataNodeList children)
		{
			// The cloned list is adopted as it is, and SetOwner points it at this new tree so the
			// clone's children do not refer back to the source tree.
			this.m_Children = children;
			this.m_Children.SetOwner(this);
		}

		/// <summary>
		/// Gets a list of all children nodes of this node. The children nodes can be leaf or another
		/// tree type.
		/// </summary>
		public ImGearMetadataNodeList Children
		{
			get { return m_Children; }
		}

		/// <summary>
		/// Clones this node until and including all leaf child nodes.
		/// </summary>
		/// <returns>
		/// A copy of this tree node and all children.
		/// </returns>
		override public ImGearMetadataNode Clone()
		{
			// The children are deep-copied through the list's Clone; Tag, Format and name are
			// copied after. ExtraData is not carried over.
			ImGearMetadataTree result = new ImGearMetadataTree( m_Children.Clone() );
			result.Tag = this.Tag;
			result.Format = this.Format;
			result.customName = (this.customName == null) ? null : String.Copy(this.customName);
			return result;
		}

		// Internal helper functions

		/// <summary>
		/// The function searches for the subtree identified by a tree descriptor and creates
		/// the missing nodes on the way.
		/// </summary>
		/// <param name="desc">The tree descriptor.</param>
		/// <returns>The subtree found or created for the descriptor.</returns>
		internal ImGearMetadataTree EnsurePath(IGMetadataTreeDesc[] desc)
		{
			// Will store the current subtree
			ImGearMetadataTree curr;

			// Current subtree
			ImGearMetadataTree cur = this;
			
			// Each descriptor entry is one level down the path. An empty descriptor returns this
			// tree itself.
			for (int i = 0; i < desc.Length; i++)
			{
				// curr is the parent at this level, and cur becomes the child found or created
				// under it.
				curr = cur;

				// Try to retrieve a node
				// Use a name (if it is not null)
				if (desc[i].Name != null)
				{
					// Retrieve a node by name
					cur = curr.Children.GetTree(desc[i].Name);
				}
				else
				{
					// Retrieve a node by tag
					cur = curr.Children.GetTree(desc[i].Tag);
				}

				// Are there any nodes
				if (cur == null)
				{
					// Create it
					cur = new ImGearMetadataTree(desc[i].Format, Convert.ToInt32(desc[i].Tag), desc[i].Name);

					// Add a node to the tree
					curr.Children.Add(cur);
				}
			}

			// This is the deepest subtree on the path, which may have been created just now.
			return cur;
		}

		// Get fields

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated string data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag of the node.</param>
		/// <returns>The associated string data or null.</returns>
		internal String GetString(Enum tag)
		{
			// A leaf whose data is not exactly a String counts as absent, so the result is null
			// even when the tag exists.
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			// A copy is returned so callers cannot share the stored string.
			if (leaf != null && leaf.Data is String)
				return (String)String.Copy((String)leaf.Data);

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied string data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated string data.</param>
		internal void SetString(ImGearMetadataFormats format, Enum tag, String data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			// Setters replace rather than add. The node found for the tag is removed first, and a
			// null value only removes it. The scalar setters append with Add, while the string and
			// array setters use AddOrdered.
			if (node != null)
				m_Children.Remove(node);

			// Add the new node if there is new data
			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), (String)data, ImGearNativeDataTypes.STRING, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int8 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int8 data or null.</returns>
		internal SByte? GetInt8(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);
			if (leaf != null && leaf.Data is SByte)
				return (SByte)leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int8 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int8 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, SByte? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			// Always add new node if there is data
			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data.Value, ImGearNativeDataTypes.INT8, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt8 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The UInt8 data or null.</returns>
		internal Byte? GetUInt8(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);
			if (leaf != null && leaf.Data is Byte)
				return (Byte)leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt8 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated UInt8 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, Byte? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			// Always add new node if there is data
			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data.Value, ImGearNativeDataTypes.UINT8, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int16 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int16 data or null.</returns>
		internal Int16? GetInt16(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);
			if (leaf != null && leaf.Data is Int16)
				return (Int16)leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int16 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int16 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, Int16? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			// Always add new node if there is data
			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data.Value, ImGearNativeDataTypes.INT16, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt16 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The UInt16 data or null.</returns>
		internal UInt16? GetUInt16(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);
			// Only Int16 data is accepted here. ToUInt16 reinterprets the bits, so a stored -1
			// reads back as 65535.
			if (leaf != null && leaf.Data is Int16)
				return ImGearMetadataTree.ToUInt16(leaf.Data);
			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt16 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated UInt16 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, UInt16? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			// Always add new node if there is data
			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), unchecked((Int16)data.Value), ImGearNativeDataTypes.UINT16, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int32 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int32 data or null.</returns>
		internal Int32? GetInt32(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);
			if (leaf != null && leaf.Data is Int32)
				return (Int32)leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int32 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int32 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, Int32? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data.Value, ImGearNativeDataTypes.INT32, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt32 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The UInt32 data or null.</returns>
		internal UInt32? GetUInt32(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			// Any 8, 16 or 32 bit integer is accepted and widened by ToUInt32. Data of any other
			// type yields 0, not null.
			if (leaf != null)
				return ImGearMetadataTree.ToUInt32(leaf.Data);

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt32 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated UInt32 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, UInt32? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data.Value, ImGearNativeDataTypes.UINT32, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int64 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int64 data or null.</returns>
		internal Int64? GetInt64(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is Int64)
				return (Int64)leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int64 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int64 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, Int64? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data.Value, ImGearNativeDataTypes.INT64, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt64 data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The UInt64 data or null.</returns>
		internal UInt64? GetUInt64(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			// UInt64 data is returned as it is; other data is widened from the 32-bit conversion,
			// so data that ToUInt32 does not handle yields 0.
			if (leaf != null)
				return (leaf.Data is UInt64) ? (UInt64)leaf.Data : (UInt64)ImGearMetadataTree.ToUInt32(leaf.Data);

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt64 data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated UInt64 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, UInt64? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data.Value, ImGearNativeDataTypes.UINT64, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int32 Rational data, if it is
		/// defined.
		/// </summary>
		/// <param name="tag">The tag of the node.</param>
		/// <returns>The Rational associated with the tag or null.</returns>
		internal ImGearRationalInt? GetRationalInt(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is ImGearRationalInt)
				return (ImGearRationalInt)leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int32 Rational data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Rational Int32 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, ImGearRationalInt? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data, ImGearNativeDataTypes.RATIONAL_INT32, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt32 Rational data, if it is
		/// defined.
		/// </summary>
		/// <param name="tag">The tag of the node.</param>
		/// <returns>The Rational associated with the tag or null.</returns>
		internal ImGearRationalUInt? GetRationalUInt(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is ImGearRationalInt)
				return new ImGearRationalUInt((ImGearRationalInt)leaf.Data);

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt32 Rational data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Rational UInt32 data.</param>
		internal void SetInt16(ImGearMetadataFormats format, Enum tag, ImGearRationalUInt? data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.Add(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), new ImGearRationalInt(data.Value), ImGearNativeDataTypes.RATIONAL_UINT32, false));
		}

		/// <summary>
		/// Copies an array of strings
		/// </summary>
		/// <param name="input">An array of string.</param>
		/// <returns>A copy of 'input'.</returns>
		internal String[] CopyStrings(String[] input)
		{
			String[] result = new String[input.Length];
			for (int i = 0; i < input.Length; i++)
			{
				// String.Copy throws on a null element, so every entry must be non-null.
				result[i] = String.Copy(input[i]);
			}
			return result;
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated string array data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The string array data or null.</returns>
		internal String[] GetStringArray(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is String[])
				return CopyStrings(leaf.Data as String[]);

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied string data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated string array data.</param>
		internal void SetStringArray(ImGearMetadataFormats format, Enum tag, String[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), CopyStrings(data), ImGearNativeDataTypes.STRING, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int8 array data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int8 array data or null.</returns>
		internal SByte[] GetInt8Array(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is SByte[])
				return (SByte[])leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int8 array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int8 array data.</param>
		internal void SetInt8Array(ImGearMetadataFormats format, Enum tag, SByte[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data, ImGearNativeDataTypes.INT8, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt8 array data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The UInt8 array data or null.</returns>
		internal Byte[] GetUInt8Array(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is Byte[])
				return (Byte[])((Byte[])leaf.Data).Clone();

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt8 array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The UInt8 array associated with the tag.</param>
		internal void SetUInt8Array(ImGearMetadataFormats format, Enum tag, Byte[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), ((Byte[])data.Clone()), ImGearNativeDataTypes.UINT8, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int16 array data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int16 array data or null.</returns>
		internal Int16[] GetInt16Array(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is Int16[])
				return (Int16[])leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int16 array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int16 array data.</param>
		internal void SetInt16Array(ImGearMetadataFormats format, Enum tag, Int16[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data, ImGearNativeDataTypes.INT16, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt16 array data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag of the node.</param>
		/// <returns>The UInt16 array associated with the tag or null.</returns>
		internal UInt16[] GetUInt16Array(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			// ToUInt16Array accepts Int16 or byte data, single or array, and returns null for
			// anything else.
			if (leaf != null)
				return ToUInt16Array(leaf.Data);

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt16 array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated UInt16 array data.</param>
		internal void SetUInt16Array(ImGearMetadataFormats format, Enum tag, UInt16[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data, ImGearNativeDataTypes.UINT16, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int32 array data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int32 array data or null.</returns>
		internal Int32[] GetInt32Array(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is Int32[])
				return (Int32[])leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int32 array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int32 array data.</param>
		internal void SetInt32Array(ImGearMetadataFormats format, Enum tag, Int32[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data, ImGearNativeDataTypes.INT32, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt32 array data, if it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The UInt32 array data or null.</returns>
		internal UInt32[] GetUInt32Array(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null)
				return ToUInt32Array(leaf.Data);

			return null;
		}

		/// <summary>
		///  Sets the tag and format (metadata format) of the node with the supplied UInt32 array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated UInt32 array data.</param>
		internal void SetUInt32Array(ImGearMetadataFormats format, Enum tag, UInt32[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data, ImGearNativeDataTypes.UINT32, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated Int32 Rational array data, if
		/// it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The Int32 Rational array data or null.</returns>
		internal ImGearRationalInt[] GetRationalIntArray(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null && leaf.Data is ImGearRationalInt[])
				return (ImGearRationalInt[])leaf.Data;

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied Int32 Rational array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated Int32 Rational array data.</param>
		internal void SetRationalIntArray(ImGearMetadataFormats format, Enum tag, ImGearRationalInt[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data, ImGearNativeDataTypes.RATIONAL_INT32, false));
		}

		/// <summary>
		/// Finds a node with the supplied tag and returns the associated UInt32 Rational array data, if
		/// it is defined.
		/// </summary>
		/// <param name="tag">The tag.</param>
		/// <returns>The UInt32 Rational array data or null.</returns>
		internal ImGearRationalUInt[] GetRationalUIntArray(Enum tag)
		{
			ImGearMetadataLeaf leaf = m_Children.LookUpLeaf3(tag);

			if (leaf != null)
				return ToRationalUIntArray(leaf.Data);

			return null;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of the node with the supplied UInt32 Rational array data.
		/// </summary>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag.</param>
		/// <param name="data">The associated UInt32 Rational array data.</param>
		internal void SetRationalUIntArray(ImGearMetadataFormats format, Enum tag, ImGearRationalUInt[] data)
		{
			// Need to remove any node we already have
			ImGearMetadataNode node = m_Children.LookUp(tag);

			if (node != null)
				m_Children.Remove(node);

			if (data != null)
				m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), ToRationalIntArray(data), ImGearNativeDataTypes.RATIONAL_UINT32, false));
		}

		// List methods

		/// <summary>
		/// Finds all nodes with the supplied tag and returns the associated string data as an array, if they are defined.
		/// </summary>
		/// <param name="tag">The tag of the node.</param>
		/// <returns>The string data in a String array or null.</returns>
		internal String[] GetStrings(Enum tag)
		{
			// Every leaf with this tag that holds a String contributes one entry, in child order.
			// The result is null when none match.
			Int32 uTag = Convert.ToInt32(tag);
			ArrayList result = new ArrayList();

			foreach (Object o in m_Children)
			{
				if (o is ImGearMetadataLeaf)
				{
					ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)o;
					if (leaf.Tag == uTag &&
						leaf.Data is String)
						result.Add(leaf.Data);
				}
			}

			if (result.Count == 0)
				return null;

			String[] ret = new String[result.Count];
			for (Int32 i = 0; i < result.Count; i++)
			{
				ret[i] = (String)result[i];
			}

			return ret;
		}

		/// <summary>
		/// Sets the tag and format (metadata format) of all nodes with the supplied string data split up into
		/// nodes depending on tag.
		/// </summary>
		/// <remarks>
		/// Any node that already exists with the same tag is first removed.
		/// If data is null, no metadata is added.
		/// </remarks>
		/// <param name="format">The format of the node.</param>
		/// <param name="tag">The tag of the node.</param>
		/// <param name="data">The string data array.</param>
		internal void SetStrings(ImGearMetadataFormats format, Enum tag, String[] data)
		{
			Int32 sTag = Convert.ToInt32(tag);

			// Find any nodes with tag and remove them
			ImGearMetadataLeaf leaf = null;
			// The loop walks backwards so RemoveAt does not shift indexes that have not yet been
			// visited.
			for (Int32 i = m_Children.Count - 1; i >= 0; i--)
			{
				if (m_Children[i] is ImGearMetadataLeaf)
				{
					leaf = (ImGearMetadataLeaf)m_Children[i];
					if (leaf.Tag == sTag)
						m_Children.RemoveAt(i);
				}
			}

			if (data != null)
			{
				for (Int32 i = 0; i < data.Length; i++)
				{
					// Each string becomes its own leaf under the same tag, which is the form
					// GetStrings reads back.
					m_Children.AddOrdered(new ImGearMetadataLeaf(format, Convert.ToInt32(tag), data[i], ImGearNativeDataTypes.STRING, false));
				}
			}
		}

		// Helper Functions

		/// <summary>
		/// Shared private function that converts a generic integer value into an UInt32.
		/// </summary>
		private static UInt32 ToUInt32(object val)
		{
			// Signed values are cast without a check, so negatives wrap; for example, Int16 -1
			// becomes 4294967295. Non-integer data and wider types return 0.
			if (val is UInt32)
				return (UInt32)val;
			else if (val is UInt16)
				return (UInt32)(UInt16)val;
			else if (val is byte)
				return (UInt32)(byte)val;
			else if (val is Int32)
				return (UInt32)(Int32)val;
			else if (val is Int16)
				return (UInt32)(Int16)val;
			else if (val is SByte)
				return (UInt32)(SByte)val;

			return 0;
		}

		/// <summary>
		/// Shared private function that converts a generic integer value into an UInt16.
		/// </summary>
		/// <param name="val">The generic value to convert to UInt16 (must be a basic int type)</param>
		private static UInt16 ToUInt16(object val)
		{
			// Int32 and wider values are not handled and return 0.
			if (val is UInt16)
				return (UInt16)val;
			else if (val is byte)
				return (UInt16)(byte)val;
			else if (val is Int16)
				return (UInt16)(Int16)val;
			else if (val is SByte)
				return (UInt16)(SByte)val;

			return 0;
		}

		/// <summary>
		/// Returns an UInt16[] unsigned 16-bit int from the passed in generic value.
		/// </summary>
		/// <param name="val">Any integer value; possibly an array</param>
		/// <returns>An UInt16[] value converted from this value.</returns>
		private static UInt16[] ToUInt16Array(object val)
		{
			if (val is Int16[])
				return ArrayResizer.a((Int16[])val);

			if (val is Byte[])
				return ArrayResizer.asy((byte[])val);

			if (val is Int16 || val is byte)
				return new UInt16[1] {ToUInt16(val)};

			return null;
		}

		/// <summary>
		/// Returns an UInt32[] unsigned 32-bit int from the passed in generic value.
		/// </summary>
		/// <param name="val">Any integer value; possibly an array</param>
		/// <returns>An UInt32[] value converted from this value.</returns>
		private static UInt32[] ToUInt32Array(object val)
		{
			if (val is Int32[])
				return ArrayResizer.c((Int32[])val);

			if (val is Int16[])
				return ArrayResizer.atc((Int16[])val);

			if (val is Byte[])
				return ArrayResizer.asz((Byte[])val);

			if (val is Int32 || val is Int16 || val is byte)
				return new UInt32[1] { ToUInt32(val) };

			return null;
		}

		/// <summary>
		/// Returns an ImGearRationalUInt array from the passed in generic value.
		/// </summary>
		/// <param name="val">Any integer value; possibly an array</param>
		/// <returns>An ImGearRationalUInt[] value converted from this value.</returns>
		private static ImGearRationalUInt[] ToRationalUIntArray(object val)
		{
			if (val is ImGearRationalInt[])
			{
				ImGearRationalInt[] rational = (ImGearRationalInt[])val;
				ImGearRationalUInt[] output = new ImGearRationalUInt[rational.Length];
				for (Int32 i = 0; i < rational.Length; i++)
				{
					output[i] = new ImGearRationalUInt(rational[i]);
				}

				return output;
			}
			
			if (val is ImGearRationalInt)
			{
				return new ImGearRationalUInt[1] { new ImGearRationalUInt((ImGearRationalInt)val) };
			}

			return null;
		}

		/// <summary>
		/// Returns an ImGearRationalInt array from the passed in ImGearRationalUInt value.
		/// </summary>
		/// <param name="val">Any ImGearRational value; possibly an array</param>
		private static ImGearRationalInt[] ToRationalIntArray(ImGearRationalUInt[] val)
		{
			// A null array throws; each element is converted to the signed rational form used for
			// storage.
			ImGearRationalInt[] output = new ImGearRationalInt[val.Length];
			for (Int32 i = 0; i < val.Length; i++)
			{
				output[i] = new ImGearRationalInt( val[i] );
			}

			return output;
		}
	}
}
