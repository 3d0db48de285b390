/*
 * Exposes a metadata tree's PagedText XMP schema as typed properties. GetPagedTextXMPMetadata
 * finds the child named PagedText and returns a wrapper cached in its ExtraData, and
 * SetPagedTextXMPMetadata swaps that child for another wrapper's tree. Getters use typed readers;
 * most setters pass the value to the general SetValue, while the two structure lists go through
 * SaveArraysBy.
 */
namespace ImageGear.Formats.XMP.PagedText
{
  using ImageGear.Core;
  using System;

  //
  // Class: ImGearPagedTextXMPMetadata
  // Description:
  //    Manages PagedText metadata stored in XMP.
  //    Corresponds to the "PagedText" schema of XMP.
  //
  // Fields:
  //  (all properties - only Get and Set accessors defined)
  //
  // See also:
  //  ImGearXMPFormatMetadata
  //
  public class ImGearPagedTextXMPMetadata : ImGearXMPFormatMetadata
  {
    #region Constructors

    internal ImGearPagedTextXMPMetadata(ImGearMetadataTree initMetaTree) : base (initMetaTree) {}

    public ImGearPagedTextXMPMetadata() {}

    #endregion

    #region Internal members

    /// <summary>
    /// Child name used for the lookup and for the name check; it is also returned by
    /// DefaultNamespacePrefix.
    /// </summary>
    private static string xmpClass = "PagedText";
    private static string xmpNamespace = "http://ns.adobe.com/xap/1.0/t/pg/";

    internal override string DefaultNamespacePrefix
    {
      get { return xmpClass; }
    }

    internal override string NamespaceURI
    {
      get { return xmpNamespace; }
    }

    // Return a ImGearPagedTextXMPMetadata main node.
    internal static ImGearPagedTextXMPMetadata GetPagedTextXMPMetadata(ImGearMetadataTree srcMetaTree)
    {
      // GetTree returns the child named PagedText, or null, in which case the method returns null.
      ImGearMetadataTree pagedTextMetaTree = srcMetaTree.Children.GetTree(xmpClass);
      if (pagedTextMetaTree != null)
      {
        // Replaces a missing or foreign cached accessor with this wrapper and caches it on the node.
        if (pagedTextMetaTree.ExtraData == null || !(pagedTextMetaTree.ExtraData is ImGearPagedTextXMPMetadata))
        {
          pagedTextMetaTree.ExtraData = new ImGearPagedTextXMPMetadata(pagedTextMetaTree);
        }
        return pagedTextMetaTree.ExtraData as ImGearPagedTextXMPMetadata;
      }
      else return null;
    }

    // Set the ImGearPagedTextXMPMetadata object.
    internal static void SetPagedTextXMPMetadata(ImGearMetadataTree destMetaTree, ImGearPagedTextXMPMetadata pagedTextMeta)
    {
      // A wrapper whose tree has another name is rejected with PARAMETER_HAS_INVALID_VALUE before
      // the destination's children are touched.
      if (pagedTextMeta != null && pagedTextMeta.MetadataTree.Name != xmpClass)
      {
        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "XMP");
      }
      // Removing first means that null detaches the schema and a wrapper takes the place of the
      // existing node.
      destMetaTree.Children.Remove(xmpClass);

      if (pagedTextMeta != null)
      {
        int index = destMetaTree.Children.Add(pagedTextMeta.MetadataTree);
      }
    }

    #endregion

    #region Properties

    /// <summary>
    /// The getter reads through the typed GetDimensions, while the setter hands the value to the
    /// general SetValue.
    /// </summary>
    public ImGearXMPDimensions MaxPageSize
    {
      get { return GetDimensions(global::A.ICD.B(2690)); }
      set { SetValue(global::A.ICD.B(2690), value); }
    }

    public ImGearXMPInteger NPages
    {
      get { return GetInteger(global::A.ICD.B(2713)); }
      set { SetValue(global::A.ICD.B(2713), value); }
    }

    /// <summary>
    /// Fonts and Colorants share the ICD.B(2726) argument. Each setter adds a third value,
    /// ICD.B(2816) or ICD.B(2888), between the two the getter uses, so the arguments are laid out
    /// differently for get and set.
    /// </summary>
    public ImGearXMPBag<ImGearXMPFont> Fonts
    {
      get { return GetStructureBag<ImGearXMPFont>(global::A.ICD.B(2726), global::A.ICD.B(2741)); }
      set { SaveArraysBy<ImGearXMPFont>(global::A.ICD.B(2726), global::A.ICD.B(2816), global::A.ICD.B(2741), value); }
    }

    public ImGearXMPSeq<ImGearXMPColorant> Colorants
    {
      // Colorants is read as a Seq through GetStructureSeq, while Fonts is read as a Bag through
      // GetStructureBag.
      get { return GetStructureSeq<ImGearXMPColorant>(global::A.ICD.B(2726), global::A.ICD.B(2827)); }
      set { SaveArraysBy<ImGearXMPColorant>(global::A.ICD.B(2726), global::A.ICD.B(2888), global::A.ICD.B(2827), value); }
    }

    public ImGearXMPSeq<ImGearXMPString> PlateNames
    {
      get { return GetStringSeq(global::A.ICD.B(2897)); }
      set { SetValue(global::A.ICD.B(2897), value); }
    }

    #endregion

  }

}
