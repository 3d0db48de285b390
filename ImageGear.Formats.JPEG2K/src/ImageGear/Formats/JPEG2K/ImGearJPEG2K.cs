/*
 * Links the ImageGear format-parameter and metadata-tree APIs to the JPEG 2000 codec.
 * SetDefaultParameters seeds the named control parameters, ReadParameters reads the same keys back
 * into a ManagedSettings object, and the NativeSettings constructor flattens that object into
 * plain integers, one double and a rate count. Both factory pairs apply a feature limit and a
 * license check before returning a format object. On load, ReplaceXmpLeaf turns a raw XMP UUID box
 * into a parsed metadata tree. On save, ExchangeMetadataChild swaps a prepared child into the page
 * metadata, and RestoreMetadataChild must then receive the returned node to put the caller's child
 * back.
 */
using System;
using System.Collections.Generic;
using System.IO;

using ImageGear.Core;

namespace ImageGear.Formats.JPEG2K
{
  public sealed class ImGearJPEG2K
    {
      /// <summary>
      /// The private constructor keeps the class from being instantiated; every method here is
      /// static.
      /// </summary>
      private ImGearJPEG2K()
      {
      }

      /// <summary>
      /// Adds the same eighteen keys that ReadParameters reads. ReadParameters unboxes each value
      /// with an exact cast, so each default's runtime type must be kept. For example, writing -1
      /// instead of -1.0 for the double entry would make the (double) cast throw
      /// InvalidCastException. The caller must pass a non-null collection, because the argument
      /// check is suppressed.
      /// </summary>
      [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0")]
      internal static void SetDefaultParameters(ImGearFormatParameters parameters)
      {
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(282), 0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(301), ImGearJPEG2KFilters.AUTO));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(328), ImGearJPEG2KType.FILE_FORMAT));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(349), 0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(376), 0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(395), 0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(416), -1));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(443), ImGearJPEG2KModes.FAST));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(452), -1.0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(485), 64));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(512), true));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(535), ImGearJPEG2KProgressionOrders.LRCP));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(568), ImGearJPEG2KCodeBlockStyles.ALL_OFF));
          // An empty array rather than null, so NativeSettings sees Rates.Length as 0.
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(597), new double[0]));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(624), 0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(643), 0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(664), 0));
          parameters.Add(new ImGearControlParameter(Grades.IMC.B(701), ImGearJPEG2KCpuOptimizationMode.EnableAll));
      }  //  SetDefaultParameters

      /// <summary>
      /// Looks up each setting by key, so the order of the reads does not matter. Each stored value
      /// must have exactly the cast type or unboxing throws.
      /// </summary>
      static internal Codecs.FormatOptions ReadParameters(ImGearFormatParameters param)
      {
          ManagedSettings output = new ImGearJPEG2K.ManagedSettings();

          output.ComponentCount = (int)param.GetByName(Grades.IMC.B(282)).Value;
          output.WaveletFilter = (ImGearJPEG2KFilters)param.GetByName(Grades.IMC.B(301)).Value;
          output.FormatType = (ImGearJPEG2KType)param.GetByName(Grades.IMC.B(328)).Value;
          output.LevelCount = (int)param.GetByName(Grades.IMC.B(349)).Value;
          output.TileWidth = (int)param.GetByName(Grades.IMC.B(376)).Value;
          output.TileHeight = (int)param.GetByName(Grades.IMC.B(395)).Value;
          output.Precision = (int)param.GetByName(Grades.IMC.B(416)).Value;
          output.EncodingMode = (ImGearJPEG2KModes)param.GetByName(Grades.IMC.B(443)).Value;
          output.TargetRatio = (double)param.GetByName(Grades.IMC.B(452)).Value;
          output.CodeBlockWidth = (int)param.GetByName(Grades.IMC.B(485)).Value;
          output.UseSop = (bool)param.GetByName(Grades.IMC.B(512)).Value;
          output.ProgressionOrder = (ImGearJPEG2KProgressionOrders)param.GetByName(Grades.IMC.B(535)).Value;
          output.CodeBlockStyle = (ImGearJPEG2KCodeBlockStyles)param.GetByName(Grades.IMC.B(568)).Value;
          output.OriginX = (int)param.GetByName(Grades.IMC.B(624)).Value;
          output.OriginY = (int)param.GetByName(Grades.IMC.B(643)).Value;
          // Reserved, Lossless and Padding are fixed here and do not depend on any parameter.
          output.Reserved = 0;
          output.Lossless = false;
          // The cast hands over the stored array reference itself, so later changes to that array
          // reach these settings too.
          output.Rates = (double[])param.GetByName(Grades.IMC.B(597)).Value;
          output.Padding = 0;
          output.Version = (int)param.GetByName(Grades.IMC.B(664)).Value;
          output.CpuOptimization = (ImGearJPEG2KCpuOptimizationMode)param.GetByName(Grades.IMC.B(701)).Value;

          return output;
      }  //  ReadParameters
      
      /// <summary>
      /// Delegates to the string overload with an empty path.
      /// </summary>
      public static IImGearFormat CreateJP2Format()
      {
          return CreateJP2Format("");
      }  //  CreateJP2Format
      
      // JP2
      [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0")]
      public static IImGearFormat CreateJP2Format(string libraryPath)
      {
          // The feature limit is applied before the license test, in the same order as in
          // CreateJPXFormat.
          ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.JPEG2K, 10);
          bool isLicensed = ImGearLicense.IsLicensed();
          if (!isLicensed)
              ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, Grades.IMC.B(740));
          // Apart from this returned object, the JP2 and JPX factories run the same steps.
          return Grades.LKC.IMB();
      }  //  CreateJP2Format

      public static IImGearFormat CreateJPXFormat()
      {
          return CreateJPXFormat("");
      }  //  CreateJPXFormat

      // JPX
      public static IImGearFormat CreateJPXFormat(string libraryPath)
      {
          ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.JPEG2K, 10); bool isLicensed = ImGearLicense.IsLicensed();
          if (!isLicensed)
              ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, Grades.IMC.B(740));
          return Grades.EKC.IMB();
      }  //  CreateJPXFormat

      //
      // To check if metadata boxes are XMP boxes,
      // compare the data to the XMP uuid
      //
      internal static void ReplaceXmpLeaf(ImGearMetadataTree tree, ImGearLoadOptions options, int uuidTag, int dataTag, int xmpTag, ImGearMetadataFormats format, int newTag)
      {
          // Does nothing when options is null, ParseXMP is off or tree is null. Only direct
          // children of tree are examined.
          if (options != null)
          {
              if (options.ParseXMP && tree != null)
              {
                  foreach (ImGearMetadataNode node in tree.Children)
                  {
                      // A child must be a subtree carrying uuidTag; leaves with that tag are
                      // ignored.
                      if (node as ImGearMetadataTree != null && node.Tag == uuidTag)
                      {						
                          ImGearMetadataTree tNode = (ImGearMetadataTree)node;
						
                          ImGearMetadataLeaf uuidLeaf = tNode.Children.LookUpLeaf(dataTag);
                          // Only a UINT8 leaf holding a byte array qualifies as a UUID; any other
                          // type or a null payload leaves the box untouched.
                          if (uuidLeaf != null && uuidLeaf.Data != null && (uuidLeaf.NativeType as ImGearNativeDataTypes?) == ImGearNativeDataTypes.UINT8 && uuidLeaf.Data as byte[] != null)
                          {
                              // The length check comes before the byte loop, so a shorter array
                              // cannot index past its end.
                              if (((byte[])uuidLeaf.Data).Length == 16)
                              {
                                  byte[] bytes = (byte[])uuidLeaf.Data;
                                  bool isXMP = true;
                                  for (int i = 0; i < 16; i++)
                                  {
                                      // Compares byte by byte against Grades.UWB.H and stops at
                                      // the first mismatch.
                                      if (bytes[i] != Grades.UWB.H[i])
                                      {
                                          isXMP = false;
                                          break;
                                      }
                                  }
                                  if (isXMP == true)
                                  {
                                      ImGearMetadataLeaf xmpLeaf = tNode.Children.LookUpLeaf(xmpTag);
                                      // The XMP payload must be a RAW_DATA leaf holding a byte
                                      // array; anything else is skipped without a warning.
                                      if (xmpLeaf != null && xmpLeaf.Data != null && (xmpLeaf.NativeType as ImGearNativeDataTypes?) == ImGearNativeDataTypes.RAW_DATA && xmpLeaf.Data as byte[] != null)
                                      {
                                          byte[] xmpData = (byte[])xmpLeaf.Data;
                                          try
                                          {
                                              // The stream is read-only, so the parse cannot write
                                              // into the leaf's byte array.
                                              Stream stream = new MemoryStream(xmpData, false);
                                              // Any exception thrown while reading is caught
                                              // below, and the loop goes on to the next child.
                                              ImGearMetadataTree metadataTree = Grades.UWB.O(stream);

                                              if (metadataTree != null)
                                              {
                                                  metadataTree.Format = format;
                                                  metadataTree.Tag = newTag;

                                                  // The parsed tree is appended at the end of the
                                                  // children, not inserted at pos, so the children's
                                                  // order changes.
                                                  int pos = tNode.Children.IndexOf(xmpLeaf);
                                                  if (pos > 0)
                                                  {
                                                      tNode.Children.RemoveAt(pos);
                                                      int id = tNode.Children.Add(metadataTree);
                                                      // This break ends the foreach over tree.Children, so
                                                      // at most one box is converted per call.
                                                      break;
                                                  }
                                              }
                                          }
                                          catch (System.Exception)
                                          {
                                              // A parse failure only raises a warning, and the raw
                                              // XMP leaf stays in place.
                                              ImGearWarning.Warning(ImGearErrorCodes.PARSE_XMP_METADATA_CORRUPTED, Grades.IMC.B(787));
                                          }
                                      }
                                  }
                              }
                          }
                      }
                  }
              }
          }
      }       //ReplaceXmpLeaf

     
     
        
      /// <summary>
      /// Passes the tree to four calls in turn: first with the format, then twice with the page
      /// metadata, then with the page and writing flags. GB then yields the byte array that callers
      /// store as a RAW_DATA leaf. page must be non-null.
      /// </summary>
      static byte[] GetSubTree(ImGearMetadataTree tree, ImGearRasterPage page, Codecs.ConversionResult writingFlags, ImGearFormats format)
      {
          Grades.UWB.MC(tree, format);
          Grades.UWB.NC(tree, page.Metadata);
          Grades.UWB.OC(tree, page.Metadata);
          Grades.UWB.RC(tree, page, writingFlags);

          return Grades.UWB.GB(tree);
      }  //  GetSubTree

      //
      // Replaces the page's metadata child for writing. An XMP UUID box found
      // in the page metadata gets its data rebuilt and stored as an XMP leaf.
      // The original child is returned so that it can be restored afterwards.
      //
      internal static ImGearMetadataNode ExchangeMetadataChild(ImGearRasterPage page, Codecs.ConversionResult writingFlags, int uuidTag, int dataTag, int xmpTag, ImGearMetadataFormats format, ImGearFormats imFormat, int xmpSiblingTag)
      {
          // Kept so that it can be returned and later restored.
          ImGearMetadataNode originalChild = page.Metadata.Child;
          // The branch below applies only when the current child is a tree of the requested
          // format.
          if (originalChild != null
              && originalChild as ImGearMetadataTree != null
              && originalChild.Format == format)
          {
              //
              // Clone the child
              //
              page.Metadata.Child = originalChild.Clone();
			  
              //
              // Replace the XMP UUID tree by a leaf holding its rebuilt data
              //
              ImGearMetadataTree xmpTree = Grades.UWB.AC(page.Metadata);
              // Because the clone is installed before AC is called, the lookup runs against the
              // copy rather than originalChild.
              if (xmpTree != null)
              {
                  byte[] write_data = GetSubTree(xmpTree, page, writingFlags, imFormat);
                  ImGearMetadataLeaf xmpLeaf = new ImGearMetadataLeaf(format, xmpSiblingTag, write_data, ImGearNativeDataTypes.RAW_DATA, false);

                  // The parent is assumed to be a tree. The new leaf is appended at the end of its
                  // children rather than where the UUID tree stood.
                  ImGearMetadataTree parent = (ImGearMetadataTree)xmpTree.Parent;
                  parent.Children.Remove(xmpTree);
                  int id = parent.Children.Add(xmpLeaf);
              }
          }
          else
          {
              // Covers a null child, a leaf child or a tree of another format. The current child
              // is replaced as a whole.
              ImGearMetadataTree xmpTree = Grades.UWB.AC(page.Metadata);
              if (xmpTree != null)
              {
                  // The tree is cloned before GetSubTree, so the page's own tree is not the one
                  // passed in.
                  xmpTree = (ImGearMetadataTree)xmpTree.Clone();
                  byte[] write_data = GetSubTree(xmpTree, page, writingFlags, imFormat);
                  ImGearMetadataLeaf xmpLeaf = new ImGearMetadataLeaf(format, xmpSiblingTag, write_data, ImGearNativeDataTypes.RAW_DATA, false);

                  // Builds the layout that ReplaceXmpLeaf accepts on load: a UINT8 dataTag leaf
                  // holding the 16 compared bytes, and a RAW_DATA leaf. That leaf is found on load
                  // when the loader's xmpTag equals xmpSiblingTag here.
                  ImGearMetadataTree tree = new ImGearMetadataTree(format, uuidTag);
                  ImGearMetadataLeaf uuidLeaf = new ImGearMetadataLeaf(format, dataTag, Grades.UWB.H, ImGearNativeDataTypes.UINT8, false);

                  int pos = tree.Children.Add(uuidLeaf);
                  int xPos = tree.Children.Add(xmpLeaf);

                  // The new root is tagged with the numeric value of format.
                  page.Metadata.Child = new ImGearMetadataTree(format, (int)format);
                  ((ImGearMetadataTree)page.Metadata.Child).Children.Add(tree);
              }
              else
              {
                  // With no XMP tree, the page gets an empty root of the requested format.
                  page.Metadata.Child = new ImGearMetadataTree(format, (int)format);
              }
          }

          // May be null. The caller must pass it to RestoreMetadataChild once writing is done.
          return originalChild;
      }  //  ExchangeMetadataChild

      //
      // Puts the original child in the metadata tree
      //
      internal static void RestoreMetadataChild(ImGearRasterPage page, ImGearMetadataNode originalChild)
      {

          // The object casts force a reference comparison, bypassing any == overload on the node
          // types.
          if ((object)page.Metadata.Child != (object)originalChild)
          {
              page.Metadata.Child = originalChild;
          }
      }  //  RestoreMetadataChild

      /// <summary>
      /// Filled by ReadParameters and passed to the NativeSettings constructor.
      /// </summary>
      internal class ManagedSettings : Codecs.FormatOptions
      {
        public int LevelCount;
        public ImGearJPEG2KModes EncodingMode;
        public ImGearJPEG2KType FormatType;
        public ImGearJPEG2KFilters WaveletFilter;
        public bool UseSop;
        public ImGearJPEG2KProgressionOrders ProgressionOrder;
        public int Precision;
        public int CodeBlockWidth;
        public ImGearJPEG2KCodeBlockStyles CodeBlockStyle;
        public double[] Rates;
        public int ComponentCount;
        public double TargetRatio;
        public int TileWidth;
        public int TileHeight;
        public int OriginX;
        public int OriginY;
        public int Reserved;
        public bool Lossless;
        public int Padding;
        public int Version;
        public ImGearJPEG2KCpuOptimizationMode CpuOptimization;

        public ManagedSettings()
            { }
      };

      /// <summary>
      /// A flat layout of value fields, all integers except TargetRatioValue.
      /// </summary>
      internal struct NativeSettings
      {
        public int Levels;
        public int EncodingModeValue;
        public int FormatTypeValue;
        public int FilterValue;
        public int UseSopValue;
        public int ProgressionValue;
        public int PrecisionValue;
        public int CodeBlockWidthValue;
        public int CodeBlockStyleValue;
        public int RateCount;
        public int ComponentCountValue;
        public double TargetRatioValue;
        public int TileWidthValue;
        public int TileHeightValue;
        public int OriginXValue;
        public int OriginYValue;
        public int ReservedValue;
        public int VersionValue;
        public int CpuOptimizationValue;
        public int CompressionValue;
        public int PageIndex;

        /// <summary>
        /// Comp is stored as CompressionValue and Method as PageIndex. Lossless and Padding have no
        /// field here.
        /// </summary>
        public NativeSettings(ManagedSettings JObj, ImGearJPEG2KCompressions Comp, int Method)
        {
          Levels = JObj.LevelCount;
          EncodingModeValue = (int)JObj.EncodingMode;
          FormatTypeValue = (int)JObj.FormatType;
          FilterValue = (int)JObj.WaveletFilter;
          // Convert.ToInt32 maps true to 1 and false to 0.
          UseSopValue = Convert.ToInt32(JObj.UseSop);
          
          ProgressionValue = (int)JObj.ProgressionOrder;
          PrecisionValue = JObj.Precision;
          CodeBlockWidthValue = JObj.CodeBlockWidth;
          CodeBlockStyleValue = (int)JObj.CodeBlockStyle;
          // Only the number of rates is kept, not their values. Rates must be non-null, and the
          // default empty array gives 0.
          RateCount = JObj.Rates.Length;

          ComponentCountValue = JObj.ComponentCount;
          TargetRatioValue = JObj.TargetRatio;
          TileWidthValue = JObj.TileWidth;
          TileHeightValue = JObj.TileHeight;
          OriginXValue = JObj.OriginX;
          OriginYValue = JObj.OriginY;
          ReservedValue = JObj.Reserved;
          VersionValue = JObj.Version;
          // Each enum is stored as its underlying integer value.
          CpuOptimizationValue = (int)JObj.CpuOptimization;
          
          CompressionValue = (int)Comp;
          PageIndex = Method;
        }
      };


    }
}
