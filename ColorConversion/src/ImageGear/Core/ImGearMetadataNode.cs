using System;
using ImageGear.Formats;

namespace ImageGear.Core
{
  /// <summary>
  /// <para>Represents metadata node in a metadata sequence.</para>
  /// </summary>
  /// <remarks>
  /// <para>Use this class to handle different metadata sequence nodes, like native formats tags or extensions.</para>
  /// </remarks>
  /// <seealso cref="ImGear.Core.ImGearMetadataTag"/><seealso cref="ImGear.Core.ImGearMetadataSequence"/><seealso cref="ImGear.Core.ImGearMetadataDictionary"/>
  public abstract class ImGearMetadataNode : ICloneable, IComparable
  {
    /// <summary>
    /// Null means a root node; SetParent and ClearParent keep this to one owner at a time.
    /// </summary>
    private ImGearMetadataNode parent = null;

    internal ImGearMetadataNode()
    {
    }

    ////////////////////////////////////////////////////////////////
    // Public data

    /// <summary>
    /// <para>Gets the tag node's parent in a metadata sequence.</para>
    /// </summary>
    /// <value>
    /// <para>The returned value may be any ImGearMetadataNode deriative object.</para>
    /// </value>
    /// <remarks>
    /// <para>The <b>Parent</b> of a node may change due to sequence manipulation.</para>
    /// </remarks>
    /// <seealso cref="ImGear.Core.ImGearMetadataNode.Format"/><seealso cref="ImGear.Core.ImGearMetadataNode.Name"/><seealso cref="ImGear.Core.ImGearMetadataNode.Tag"/>
    ////////////////////////////////////////////////////////////////   
    public ImGearMetadataNode Parent
    {
      get{ return this.parent; }
    }

    /// <summary>
    /// <para>Contains native format tag value assosiated with this object.</para>
    /// </summary>
    /// <remarks>
    /// <para><p>If the tag node's format is ImGearMetadataFormats.ImGearMetadataFormatExtension it won't have a tag and the first field of its value
    /// will be a node name string.</p></para>
    /// </remarks>
    /// <seealso cref="ImGear.Core.ImGearMetadataNode.Format"/><seealso cref="ImGear.Core.ImGearMetadataNode.Name"/><seealso cref="ImGear.Core.ImGearMetadataNode.Parent"/>
    ////////////////////////////////////////////////////////////////   
    public int      Tag;

    /// <summary>
    /// <para>Gets or sets the user reference to the name of the tag node.</para>
    /// </summary>
    /// <value>
    /// <para>Set <b>null</b> value to switch back to tag's original name.</para>
    /// </value>
    /// <seealso cref="ImGear.Core.ImGearMetadataNode.Format"/><seealso cref="ImGear.Core.ImGearMetadataNode.Parent"/><seealso cref="ImGear.Core.ImGearMetadataNode.Tag"/>
    ////////////////////////////////////////////////////////////////   
    public string   Name
    {
      get
      {
        // With no custom name set, the name comes from the dictionary entry for Format and Tag.
        if (customName == null)
          return ImGearMetadataDictionary.LookUp(Format,  Tag).Name;
        else
          return customName;
      }
      set
      {
        if (value == null)
        {
          customName = null;
          return;
        }
        // Stores its own copy of the given string rather than the caller's reference.
        customName = String.Copy(value);
      }
    }

    /// <summary>
    /// <para>Gets the tag node format enumerated value.</para>
    /// </summary>
    /// <remarks>
    /// <para>Tag node's format doesn't have to be the same as its <b>Tag</b> native format, but the
    /// <b>Tag</b> itself has to be a valid identifier for that format. If the node format is ImGearMetadataFormats.ImGearMetadataFormatExtension
    /// node <b>Tag</b> information is ignored.</para>
    /// </remarks>
    /// <seealso cref="ImGear.Core.ImGearMetadataNode.Name"/><seealso cref="ImGear.Core.ImGearMetadataNode.Parent"/><seealso cref="ImGear.Core.ImGearMetadataNode.Tag"/>
    ////////////////////////////////////////////////////////////////   
    public ImGearMetadataFormats      Format;

    /// <summary>
    /// <para>Returns the string name of the tag node format.</para>
    /// </summary>
    /// <seealso cref="ImGear.Core.ImGearMetadataNode.Format"/><seealso cref="ImGear.Core.ImGearMetadataNode.Name"/><seealso cref="ImGear.Core.ImGearMetadataNode.Parent"/><seealso cref="ImGear.Core.ImGearMetadataNode.Tag"/>
    ////////////////////////////////////////////////////////////////   
    public string FormatName
    {
      get{ return ImGearMetadataDictionary.GetFormatName(Format); }
    }

    ////////////////////////////////////////////////////////////////
    // Protected data
    protected string customName = null;

    #region Internal members

    ////////////////////////////////////////////////////////////////////////////////
    // Internal functions

    // returns tag's parent or itself if it has no parent
    internal ImGearMetadataNode GetParentOrSelf()
    {
      // Lets callers treat a root node as its own container.
      if (parent == null)
        return this;
      
      return parent;
    }

    // "hooks" this node onto its parent tag
    internal void SetParent(ImGearMetadataNode node)
    {
      // A node can have only one parent; it must be detached with ClearParent before it can be
      // attached again.
      if (parent != null)
        ImGearException.ThrowError(ImGearErrorCodes.OWNER_ALREADY_ASSIGNED, "Metadata node already has parent object.");
      parent = node;
    }
  
    // releases parent object
    internal void ClearParent()
    {
      // Clearing a node that has no parent is an error rather than doing nothing, so mismatched
      // detach calls show up.
      if (parent == null)
        ImGearException.ThrowError(ImGearErrorCodes.OWNER_NOT_ASSIGNED, "Metadata node already has no parent object.");
      parent = null;
    }
    #endregion

    #region Abstract members

    ////////////////////////////////////////////////////////////////
    // Abstract
    /// <summary>
    /// <para>Creates a copy of a tag node (Shallow Copy). 
    /// Only object itself and, if it has one, the parent ImGearMetadataSequence are copied, not its value. 
    /// To make a full deep copy of the node value replace its <b>Value</b> property after creation of the node using 
    /// a class specific duplication algorithm. </para>
    /// </summary>
    /// <returns>
    /// <para>Returns a copy of a tag node.</para>
    /// </returns>
    /// <example>
    /// <para>This example creates an exact copy of node.</para>
    /// <code>
    /// // node belongs to a sequence and has to be extracted from it first
    /// // sequence.RemoveTag(index);
    /// 
    /// ImGearMetadataNode deep = (ImGearMetadataNode)node.Clone();
    /// // volume set must be dublicated using its own duplication algorithm
    /// deep.Value = node.Value;
    /// </code>
    /// </example>
    /// <remarks>
    /// <para>Parent tag of the resulting node is its prototype.</para>
    /// </remarks>
    /// <seealso cref="ImGear.Core.ImGearMetadataNode.Format"/><seealso cref="ImGear.Core.ImGearMetadataNode.Name"/>
    /// <seealso cref="ImGear.Core.ImGearMetadataNode.Parent"/><seealso cref="ImGear.Core.ImGearMetadataNode.Tag"/>
    /// <seealso cref="ImGear.Core.ImGearMetadataSequence.Clone"/><seealso cref="ImGear.Core.ImGearMetadataSequence.CloneDeep"/>
    ////////////////////////////////////////////////////////////////   
    public abstract ImGearMetadataNode Clone();

    #endregion
    #region ICloneable & IComparable implementation

    object ICloneable.Clone()
    {
      // Forwards to the typed abstract Clone so both interfaces return the same copy.
      return this.Clone();
    }

    // Used for sorting by tags in metadata sequence and dictionary; tags compare as unsigned numbers
    public int CompareTo(Object obj)
    {
      int r = 0;
      // Comparing with anything that is not a metadata node raises an error instead of returning
      // an order.
      if (obj is ImGearMetadataNode)
      {
	ImGearMetadataNode n = (ImGearMetadataNode)obj;
	// Tags compare as unsigned, so a negative Tag such as -1 (0xFFFFFFFF) sorts after every
	// non-negative tag instead of before.
	if ((uint)this.Tag < (uint)n.Tag) 
	  r = -1;
	else
	  if ((uint)this.Tag > (uint)n.Tag)
	  r = 1;
	else 
	  r = 0;
      }
      else
	ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
      return r;
    }
    #endregion

  }
}
