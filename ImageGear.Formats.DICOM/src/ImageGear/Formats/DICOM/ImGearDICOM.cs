/*
 * Loads and saves DICOM presentation-state and overlay data by translating between a page's DICOM
 * metadata tree and a page display's annotation (ART) marks, layout, orientation and display
 * settings. Loading finds the image-data subtree under the root tree and reads layer colors into a
 * SAC array first, because ReadPrOverlayGroups colors each text and graphic mark by its layer
 * name. It then applies the displayed-area rectangle, the flip/rotation pair and the display
 * settings, in that order. Saving runs the other way: PreparePresStateMetadataNoThrow builds or
 * clones a tree and writes layout and orientation through FindMedadataNode. Then
 * CreatePrMarksFromArtPage attaches mark colors to the SAC array before
 * CreatePrShutterInformationFromArtPage writes them out, so those two calls must keep that order.
 * Overlay planes in the 0x6000-based groups are converted between packed 16-bit word arrays and
 * 1-bit raster pages, and separate helpers build display-calibration and pseudocolor lookup
 * tables.
 */
using System;
using System.Collections.Generic;
using System.IO;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;
using ImageGear.Processing;
using App.Metadata;

namespace ImageGear.Formats.DICOM
{
    /// <summary>
    /// The ImGearDICOM class contains the members specific to DICOM file format.
    /// </summary>
    public sealed class ImGearDICOM
    {
        /// <summary>
        /// Tag of the subtree under the root metadata tree that holds the image-level elements. The
        /// load, overlay and save routines all look it up by this value, and the save path creates
        /// it when it is absent.
        /// </summary>
        private const int ImageDataTreeTag = 7;
        /// <summary>
        /// Tag given to a fresh root tree when the caller supplies no DICOM user metadata to clone.
        /// </summary>
        private const int RootTreeTag = 48;
        /// <summary>
        /// Tag of every sequence item tree written here. The unchecked cast keeps the 0xFFFEE000
        /// bit pattern as a negative int; without it, the out-of-range constant would not compile.
        /// </summary>
        private const int ItemTag = unchecked((int)0xFFFEE000);

        /// <summary>
        /// Element tags are written as group in the upper 16 bits and element in the lower 16, so
        /// they compare directly with the Tag values of nodes read from the metadata tree.
        /// </summary>
        private const int GraphicAnnotationSequenceTag = 0x00700001;
        private const int GraphicLayerTag = 0x00700002;
        private const int BoundingBoxAnnotationUnitsTag = 0x00700003;
        private const int AnchorPointAnnotationUnitsTag = 0x00700004;
        private const int GraphicAnnotationUnitsTag = 0x00700005;
        private const int UnformattedTextValueTag = 0x00700006;
        private const int TextObjectSequenceTag = 0x00700008;
        private const int GraphicObjectSequenceTag = 0x00700009;
        private const int BoundingBoxTopLeftHandCornerTag = 0x00700010;
        private const int BoundingBoxBottomRightHandCornerTag = 0x00700011;
        private const int BoundingBoxTextHorizontalJustificationTag = 0x00700012;
        private const int AnchorPointTag = 0x00700014;
        private const int AnchorPointVisibilityTag = 0x00700015;
        private const int GraphicDimensionsTag = 0x00700020;
        private const int NumberOfGraphicPointsTag = 0x00700021;
        private const int GraphicDataTag = 0x00700022;
        private const int GraphicTypeTag = 0x00700023;
        private const int GraphicFilledTag = 0x00700024;
        private const int GraphicLayerSequenceTag = 0x00700060;
        private const int GraphicLayerOrderTag = 0x00700062;
        private const int GraphicLayerGrayscaleValueTag = 0x00700066;
        private const int GraphicLayerRGBValueTag = 0x00700067;

        /// <summary>
        /// Element numbers inside one overlay group. OverlayTag combines each of them with a group
        /// offset to form the full tag that is looked up or created.
        /// </summary>
        private const int OverlayRowsElement = 0x0010;
        private const int OverlayColumnsElement = 0x0011;
        private const int OverlayTypeElement = 0x0040;
        private const int OverlayOriginElement = 0x0050;
        private const int OverlayBitsAllocatedElement = 0x0100;
        private const int OverlayBitPositionElement = 0x0102;
        private const int OverlayDataElement = 0x3000;

        /// <summary>
        /// Private constructor, so the class cannot be instantiated and is used only through its
        /// static members.
        /// </summary>
        private ImGearDICOM()
        {
        }

        /// <summary>
        /// Create DICOM format object.
        /// </summary>
        /// <returns>
        /// <para>
        /// An interface to a DICOM format object.
        /// Use it as parameter for <see cref="ImGearFileFormats.RegisterFormat(IImGearFormat)"/>
        /// method to register DICOM file format in ImGear file format manager
        /// </para>
        /// </returns>
        public static IImGearFormat CreateDICOMFormat()
        {
            //Check the ImageGear license for the DICOM Toolkit module.
            ImGearLicense.RequireFeature(ImGearLicenseFeature.MED, "DICOM");
            return ImGearDICOMFormat.Create();
        }

        /// <summary>
        /// Static constructor
        /// </summary>
        static ImGearDICOM()
        {
            // A static constructor runs once, before the first use of any static member, so the
            // version init and the default-display-settings hook are in place before any load or
            // save routine here executes.
            ImGearDICOMVersion.Init();

            //Static binding to ImGearRasterPage.GetDefaultDisplaySettings.
            ImGearRasterPage.GetDefaultDisplaySettings = 
                new ImGearRasterPage.DefaultDisplaySettingsLookup(ImGearDICOMDisplaySettings.GetInstance);
        }

        /// <summary>
        /// Resolution used for font and text box calculations.
        /// </summary>
        private static float FontResolution
        {
            get
            {
                // Forwards to ARTFontMetrics so that text loading and text saving use the same
                // value. It is also the fallback dots-per-mm figure whenever the image resolution
                // rounds to 0 dpi.
                return ARTFontMetrics.Resolution;
            }
        }

        /// <summary>
        /// Scale used for font and text box calculations.
        /// </summary>
        private static float FontScale
        {
            get
            {
                // On load, this value divides dpmm to give the scale applied to the text box
                // thickness. On save, it multiplies the text extent, so both directions must see
                // the same value.
                return ARTFontMetrics.Scale;
            }
        }

        #region Static auxiliary structures and methods for Load routine    
        /// <summary>
        /// A storage class for Shutter color
        /// </summary>
        internal class SAC
        {            
            /// <summary>
            /// Creates an entry with default field values; callers assign the name, number and
            /// color afterwards.
            /// </summary>
            public SAC()
            {
            }

            /// <summary>
            /// Layer name, matched against ART group names by exact string equality in FindColor
            /// and AttachColor.
            /// </summary>
            public String name = "";
            /// <summary>
            /// Layer order. On save it is the 1-based ART group index; on load it is taken from the
            /// layer order element only when that value is boxed as Int64.
            /// </summary>
            public int number;
            /// <summary>
            /// Layer color. It stays null until it is read from the file or attached from the first
            /// exported mark color in the group.
            /// </summary>
            public IImGearRGBQuad color = null;

            /// <summary>
            /// Extracts color for needed Shutter with given name from list.
            /// </summary>
            /// <param name="name">Name to search</param>
            /// <param name="list">List to search in</param>
            /// <returns>Color according to the given name</returns>
            public static IImGearRGBQuad FindColor(String name, SAC[] list)
            {
                // Linear scan that skips null slots (ReadShutterColors leaves them for non-tree
                // items) and returns the color of the first entry whose name matches. A matching
                // entry with a null color still ends the search and yields null.
                foreach (SAC elem in list)
                {
                    if (null != elem)
                        if (elem.name == name)
                        {
                            return elem.color;
                        }
                }

                // Reached when no entry carries the name, so marks of that layer get a null color.
                return null;
            }

            /// <summary>
            /// Attaches the extracted ART color to the shutter color of given name
            /// </summary>
            /// <param name="name"></param>
            /// <param name="list"></param>
            /// <param name="color"></param>
            public static void AttachColor(String name, SAC[] list, IImGearRGBQuad color)
            {
                // Sets the color only on matching entries that have none yet, so the first
                // exported mark of a group decides the layer color and later marks do not
                // overwrite it. Every matching entry is updated, not just the first. Passing null
                // leaves the entry open for a later mark.
                foreach (SAC elem in list)
                {
                    if ((null != elem) && (elem.name == name) && (null == elem.color))
                    {
                        elem.color = color;
                    }
                }
            }
        }

        /// <summary>
        /// Sets the page display orientation from the flip and rotation metadata leaves.
        /// </summary>
        /// <param name="pageDisplay">Page display to set orientation to.</param>
        /// <param name="flipNode">Leaf holding the horizontal flip value.</param>
        /// <param name="rotationNode">Leaf holding the rotation value.</param>
        internal static void PageDisplaySetupOrientation(ImGearPageDisplay pageDisplay, ImGearMetadataNode flipNode, ImGearMetadataNode rotationNode)
        {
            // Both leaves must be present. With either one missing, the display orientation is
            // left unchanged.
            if (null == flipNode)
            {
                return;
            }
            if (null == rotationNode)
            {
                return;
            }

            // The flip leaf must hold a string and the rotation leaf a boxed ushort; any other
            // boxed type makes these casts fail.
            string flip = (flipNode as ImGearMetadataLeaf).Data as string;
            ushort rotation = (ushort)(rotationNode as ImGearMetadataLeaf).Data;
            bool flipped = false;

            // Trimming lets a padded code-string value such as "Y " count as flipped, since only
            // an exact "Y" matches after trimming.
            flip = flip.Trim();
            if (flip.Equals("Y"))
            {
                flipped = true;
            }

            // Rotations other than 0, 90, 180 and 270 match no case and leave TOP_LEFT.
            ImGearOrientationModes orientation = ImGearOrientationModes.TOP_LEFT;
            switch (rotation)
            {
                // Example: rotation 90 with flip "Y" gives LEFT_TOP, and without flip gives
                // RIGHT_TOP. SetupImageOrientation maps these two values back to the same
                // flip/rotation pairs.
                case 90:
                    orientation = flipped ? ImGearOrientationModes.LEFT_TOP : ImGearOrientationModes.RIGHT_TOP;
                    break;
                case 180:
                    orientation = flipped ? ImGearOrientationModes.BOTTOM_LEFT : ImGearOrientationModes.BOTTOM_RIGHT;
                    break;
                case 270:
                    orientation = flipped ? ImGearOrientationModes.RIGHT_BOTTOM : ImGearOrientationModes.LEFT_BOTTOM;
                    break;
                case 0:
                    orientation = flipped ? ImGearOrientationModes.TOP_RIGHT : ImGearOrientationModes.TOP_LEFT;
                    break;
            }

            pageDisplay.Orientation.Value = orientation;
        }

        /// <summary>
        /// Retrieves metadata node according to tags list, creating missing nodes.
        /// </summary>
        /// <param name="_children">Node including tree with given list of tags</param>
        /// <param name="tagsList">List of tags to enter necessary subtree</param>
        /// <param name="defaultValue">Value of the leaf created when the last tag is missing</param>
        /// <returns></returns>
        internal static ImGearMetadataNode FindMedadataNode(ImGearMetadataNodeList _children, Enum[] tagsList, object defaultValue)
        {
            // Walks tagsList one level per tag, descending into the matching tree's children. When
            // a level has no node with that tag, it creates one (a leaf holding defaultValue for
            // the last tag, an empty tree otherwise) and rescans to pick it up. Example: for
            // {DisplayedAreaSelectionSequence, Item, DisplayedAreaTopLeftHandCorner} on an empty
            // list, it creates the sequence tree, an Item tree inside it and a corner leaf with
            // defaultValue, then returns that leaf.
            ImGearMetadataNodeList children = _children;
            ImGearMetadataNode result = null;

            foreach (Enum tagID in tagsList)
            {
                // Stays true until a node with this level's tag is found, so true here means
                // nothing matched and a node must be created.
                bool matchednodes = true;
                // Integer value of the enum member, compared against each node's Tag.
                int tagNum = Convert.ToInt32(tagID);

                foreach (ImGearMetadataNode node in children)
                {
                    // The loop has no break, so if several siblings share the tag, the last one
                    // wins both as the result and as the list to descend into.
                    if (node.Tag == tagNum)
                    {
                        // This is a reference comparison of boxed enums. Because tagID comes from
                        // the same array, only the final element counts as last, even if an
                        // earlier element has the same enum value.
                        if (tagID != tagsList[tagsList.Length - 1])
                        {
                            // Every tag except the last must resolve to a tree; its children
                            // become the list searched for the next tag.
                            children = (node as ImGearMetadataTree).Children;
                        }
                        result = node;
                        matchednodes = false;
                    }
                }

                if (matchednodes)
                {
                    // no tags found in list, create record 
                    IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(ImGearMetadataFormats.DICOM, 
                        Convert.ToInt32(tagID));
                    // The dictionary must hold a DICOM record for the tag, because the new node's
                    // value representation comes from that record.
                    ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;

                    // The last tag becomes a leaf holding defaultValue; any earlier tag becomes an
                    // empty tree that later levels fill.
                    if (tagID == tagsList[tagsList.Length - 1])
                    {
                        children.Add(new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                Convert.ToInt32(tagID),
                                defaultValue,
                                vr,
                                true)
                        );
                    }
                    else
                    {
                        // The index is not needed, because the rescan below finds the new node by
                        // its tag.
                        int index = children.Add(
                            new ImGearMetadataTree(
                                ImGearMetadataFormats.DICOM,
                                Convert.ToInt32(tagID)
                                )
                            );
                    }

                    // And retrieve result
                    foreach (ImGearMetadataNode node in children)
                    {
                        // The rescan moves children into the new tree and points result at the new
                        // node, exactly as the match path above does.
                        if (node.Tag == tagNum)
                        {
                            if (tagID != tagsList[tagsList.Length - 1]) // in leafs are no sublevels
                            {
                                children = (node as ImGearMetadataTree).Children;
                            }
                            result = node;
                            matchednodes = false;
                        }
                    }
                }
            }

            // Null only when tagsList is empty; otherwise this is the node for the last tag,
            // either found or newly created.
            return result;
        }

        /// <summary>
        /// Writes page display orientation into flip and rotation metadata.
        /// </summary>
        /// <param name="pageDisplay"></param>
        /// <param name="firstMetadataNode"></param>
        internal static void SetupImageOrientation(ImGearPageDisplay pageDisplay, ImGearMetadataNodeList firstMetadataNode)
        {
            // Orientation values outside the switch keep these defaults: no flip and rotation 0.
            String flipType = "N";

            ushort rotationType = 0;
            // Inverse of the mapping in PageDisplaySetupOrientation, so a save followed by a load
            // restores the same orientation mode.
            switch (pageDisplay.Orientation.Value)
            {
                case ImGearOrientationModes.TOP_RIGHT:
                    flipType = "Y";
                    rotationType = 0;
                    break;
                case ImGearOrientationModes.TOP_LEFT:
                    flipType = "N";
                    rotationType = 0;
                    break;
                case ImGearOrientationModes.LEFT_TOP:
                    flipType = "Y";
                    rotationType = 90;
                    break;
                case ImGearOrientationModes.RIGHT_TOP:
                    flipType = "N";
                    rotationType = 90;
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    flipType = "Y";
                    rotationType = 180;
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    flipType = "N";
                    rotationType = 180;
                    break;
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    flipType = "Y";
                    rotationType = 270;
                    break;
                case ImGearOrientationModes.LEFT_BOTTOM:
                    flipType = "N";
                    rotationType = 270;
                    break;
            }

            (ImGearDICOM.FindMedadataNode(firstMetadataNode,
                new Enum[] {
                    ImGearDICOMTagsIDs.ImageHorizontalFlip
                },
                "") as ImGearMetadataLeaf).Data = flipType;

            (ImGearDICOM.FindMedadataNode(firstMetadataNode,
                new Enum[] {
                    ImGearDICOMTagsIDs.ImageRotation
                },
                0) as ImGearMetadataLeaf).Data = rotationType;
        }

        #endregion

        #region Display settings, used at load
        /// <summary>
        /// Performs Layout setups
        /// </summary>
        /// <param name="monochromeTree"></param>
        /// <param name="pageDisplay"></param>
        private static void SetupDisplayLayout(ImGearMetadataTree monochromeTree, ImGearPageDisplay pageDisplay)
        {
            // Copies the displayed-area corners into the layout image rectangle. A missing leaf,
            // or a value that is not an int[], leaves that corner of the rectangle as it was.
            ImGearMetadataNodeList children = monochromeTree.Children;

            // read image_rect
            ImGearMetadataLeaf leaf;
            // The path goes through the sequence and its Item level to the corner leaf, the same
            // path PreparePresStateMetadataNoThrow writes through FindMedadataNode.
            leaf = children.LookUp(
                new Enum[] {
                        ImGearDICOMTagsIDs.DisplayedAreaSelectionSequence,
                        ImGearDICOMTagsIDs.Item, // (not a real tag, used for sequence element ) ,
                        ImGearDICOMTagsIDs.DisplayedAreaTopLeftHandCorner
                    }) as ImGearMetadataLeaf;
            if (null != leaf)
            {
                // Element 0 becomes Left and element 1 becomes Top, so the array needs at least
                // two entries.
                int[] ar = leaf.Data as int[];
                if (null != ar)
                {
                    pageDisplay.Layout.ImageRect.Left = ar[0];
                    pageDisplay.Layout.ImageRect.Top = ar[1];
                }
            }

            // monochromeTree.Children is the same list held in children above.
            leaf = monochromeTree.Children.LookUp(
                new Enum[] {
                        ImGearDICOMTagsIDs.DisplayedAreaSelectionSequence,
                        ImGearDICOMTagsIDs.Item, // (not a real tag, used for sequence element ) ,
                        ImGearDICOMTagsIDs.DisplayedAreaBottomRightHandCorner
                    }) as ImGearMetadataLeaf;
            if (null != leaf)
            {
                int[] ar = leaf.Data as int[];
                if (null != ar)
                {
                    pageDisplay.Layout.ImageRect.Right  = ar[0];
                    pageDisplay.Layout.ImageRect.Bottom = ar[1];
                }
            }
        }

        /// <summary>
        /// Performs Orientations setup
        /// </summary>
        /// <param name="monochromeTree"></param>
        /// <param name="pageDisplay"></param>
        private static void SetupDisplayOrientation(ImGearMetadataTree monochromeTree, ImGearPageDisplay pageDisplay)
        {
            // read image_orientation (two tags)
            PageDisplaySetupOrientation(
                pageDisplay,
                monochromeTree.Children.LookUp(
                    new Enum[] {
                        ImGearDICOMTagsIDs.ImageHorizontalFlip
                    }
                ) as ImGearMetadataLeaf,
                monochromeTree.Children.LookUp(
                    new Enum[] {
                        ImGearDICOMTagsIDs.ImageRotation
                    }
                ) as ImGearMetadataLeaf
            );
        }

        /// <summary>
        /// Performs display settings setup.
        /// </summary>
        /// <param name="monochromeTree"></param>
        /// <param name="page"></param>
        private static void SetupDisplayDisplaySettings(ImGearMetadataTree monochromeTree, ImGearRasterPage page)
        {
            // The Inverted flag is carried over because the settings object is replaced on the
            // next line; every other previous setting is discarded.
            bool inverted = page.DICOMDisplaySettings == null ? false : page.DICOMDisplaySettings.Inverted;
            page.DICOMDisplaySettings = new ImGearDICOMDisplaySettings();
            page.DICOMDisplaySettings.Inverted = inverted;
            // settings is null when the stored object is not an ImGearDICOMDisplaySettings;
            // reading from the tree and the auto-VOI step are then skipped.
            ImGearDICOMDisplaySettings settings = page.DICOMDisplaySettings as ImGearDICOMDisplaySettings;
            if (settings != null)
            {
                settings.Read(monochromeTree);
            }
            // Recomputes the summary LUT against the page image after the settings are read and
            // before checking whether a LUT exists.
            page.DICOMDisplaySettings.UpdateDisplaySummaryLUT(page.DIB);

            // For an inverted image without a DICOM LUT restore the default LUT
            if (inverted && settings != null)
            {
                if (settings.DisplaySummaryLUT == null)
                {
                    // Runs only for an inverted page whose settings produced no summary LUT, so a
                    // LUT taken from the file is kept.
                    settings.SetAutoVOITransform(page);
                }

            }
        }

        #endregion

        #region DICOM Presentation State(PR) Load/Save support routines
        /// <summary>
        /// <para><b>Supported Imaging Technologies</b></para>
        /// <para>Desktop (XP or .NET)</para>
        /// <para>Loads presentation state information for specified page, including overlays and display settings.</para>
        /// </summary>
        /// <param name="stream">The given stream.</param>
        /// <param name="page">The page to set display settings to.</param>
        /// <param name="pageDisplay">The page display to set overlays and layout information to.</param>
        /// <param name="options">Options for Presentation State files saving/reading.
        /// <para>Not supported yet, please send <b>null</b> .</para>
        /// </param>
        /// <remarks>
        /// <para><b>Note to users</b></para>
        /// <para>Use class ImGearMetadataDictionaryValues for names and constants for MetaData fields.
        /// e.g according to ACR-NEMA you want to set Modality Worklist attribute Scheduled Procedure Step Start Date (0040,0002)
        /// You can fill the metadata head with following line of code.
        /// <code>
        ///     head.Child = new ImGearMetadataTree(ImGearMetadataFormats.ACRNEMA, 1);
        ///     head[ImGearMetadataDictionaryValues.ACRNEMA.ScheduledProcedureStepStartDate] = DateTime.Now.ToString("yyyymmdd");
        /// </code></para>
        /// </remarks>
        /// <returns>The metadata head with read metadata information. Especially overlays and
        /// and layout information are stored in metadata head.</returns>
        public static ImGearMetadataHead LoadPresState(Stream stream, ImGearRasterPage page,
            IImGearPageDisplay pageDisplay, ImGearPresStateOptions options)
        {
            // Only FileNotFoundException is turned into a parameter error that names the file;
            // other exceptions pass through unchanged.
            try
            {
                ImGearPageDisplay pd = null;
                // Works only with displays whose internal object is an ImGearPageDisplay; any
                // other display yields null without reading the stream.
                if (pageDisplay.InternalUseOnly() is ImGearPageDisplay)
                    pd = (ImGearPageDisplay)pageDisplay.InternalUseOnly();
                else 
                  return null; 
                return LoadPresStateNoThrow(stream, page, pd, options);
            }
            catch (System.IO.FileNotFoundException ex)
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Input file name: " + ex.FileName + ".");
            }
            return null;
        }

        /// <summary>
        /// Reads only the header page from the stream, then writes annotations, layout and
        /// orientation to the display and settings to the page. Layer colors are read before the
        /// annotations because ReadPrOverlayGroups colors marks by layer name.
        /// </summary>
        private static ImGearMetadataHead LoadPresStateNoThrow(Stream stream, ImGearRasterPage page,
            ImGearPageDisplay pageDisplay, ImGearPresStateOptions options)
        {
            ImGearPage tmpImage;
            //Read DICOM file header
            tmpImage = ImGearFileFormats.LoadPageHeader(stream, 0);
            //PR file must be non-empty and must contain image data
            if (!(tmpImage.Metadata.Child != null && tmpImage.Metadata.Child is ImGearMetadataTree))
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Input file contains no image data.");
            }
            ImGearMetadataTree rootTree = tmpImage.Metadata.Child as ImGearMetadataTree;
                    
            // Retrieve image metadata tree
            ImGearMetadataNode mt = rootTree.Children.LookUp(ImageDataTreeTag);
            // The image-data subtree must exist as a tree; otherwise an invalid-header error is
            // raised and no presentation values are applied.
            if (!(mt != null && mt is ImGearMetadataTree))
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Input file contains no image data.");
            }
            ImGearMetadataTree monochromeTree = (ImGearMetadataTree)mt;
            // Null when the file has no layer sequence.
            SAC[] sac = ReadShutterColors(monochromeTree);

            // Read Overlay Information            
            ImGearMetadataNode ovNode = monochromeTree.Children.LookUp(GraphicAnnotationSequenceTag);
            // Without a graphic annotation sequence, the display's annotation page is set to null,
            // so marks shown before the load do not remain.
            if ((ovNode != null) && (ovNode is ImGearMetadataTree))
            {
                ImGearMetadataTree ovTree = (ImGearMetadataTree)ovNode;
                // Relative coordinates are scaled by the DIB of the display's page, not by the
                // page parameter.
                pageDisplay.ARTPage = ReadPrOverlayGroups(ovTree, pageDisplay.Page.DIB, sac);
            }
            else
                pageDisplay.ARTPage = null;

            // Setup layout from Metadata
            SetupDisplayLayout(monochromeTree, pageDisplay);
            SetupDisplayOrientation(monochromeTree, pageDisplay);
            // Display settings go to the page parameter, which is a separate object from the
            // display's page.
            SetupDisplayDisplaySettings(monochromeTree, page);

            // Returns the whole header metadata, not only the image-data subtree, so callers can
            // read other elements from it.
            return tmpImage.Metadata;
        }

        #endregion

        #region Display calibration routines

        /// <summary>
        /// Converts JND index to luminance according to DICOM GSDF.
        /// </summary>
        private static double JNDIndexToLuminance(double jND_index)
        {
            // Evaluates a rational function of ln(j): a degree-4 polynomial over a degree-5
            // polynomial, both in powers of the natural log. It returns 10 raised to their ratio.
            double a1 = -1.3011877;
            double a2 = 0.080242636;
            double a3 = 0.13646699;
            double a4 = -0.025468404;
            double a5 = 0.0013635334;

            double b1 = -0.025840191;
            double b2 = -0.10320229;
            double b3 = 0.028745620;
            double b4 = -0.0031978977;
            double b5 = 0.00012992634;

            double result;

            // Non-positive indices map to luminance 0, which also keeps Math.Log away from zero
            // and negative input.
            if (jND_index <= 0)
            {
                result = 0;
            }
            else
            {
                double l = Math.Log(jND_index);
                double l2 = l * l;
                double l3 = l2 * l;
                double l4 = l3 * l;
                double l5 = l4 * l;

                double num = a1 + a2 * l + a3 * l2 + a4 * l3 + a5 * l4;
                double denum = 1 + b1 * l + b2 * l2 + b3 * l3 + b4 * l4 + b5 * l5;

                // The result is a luminance. LuminanceToJNDIndex goes the other way with a
                // separate polynomial in log10.
                result = Math.Pow(10, num /  denum);
            }

            return result;
        }


        /// <summary>
        /// Converts luminance to JND index according to DICOM GSDF.
        /// </summary>
        private static double LuminanceToJNDIndex(double luminance)
        {
            double result;
            // Non-positive luminance returns index 0, which keeps Math.Log10 away from zero and
            // negative input.
            if (luminance <= 0)
            {
                result = 0;
            }
            else
            {
                // Base-10 logarithm here, while JNDIndexToLuminance uses the natural logarithm.
                double l = Math.Log10(luminance);
                // Horner form of a degree-8 polynomial in log10(luminance). For luminance 1 the
                // log is 0, so the result is the constant term, 71.498068.
                result = 71.498068 + l * (94.593053 + l * (41.912053 + l * (9.8247004 + l * (0.28175407 +
                    l * (-1.1878455 + l * (-0.18014349 + l * (0.14710899 + l * -0.017046845)))))));
            }

            return result;
        }


        /* 
            Finds element in array that match ref element best
        */
        private static int FindClosestPoint(double[] array, double refElement)
        {
            // Returns the index of the element nearest refElement. Ties keep the earlier index
            // because only a strictly smaller difference replaces it, and an empty array returns
            // 0. Example: {1, 3, 5} with 4 gives differences 3, 1, 1 and index 1.
            double difference = 0;
            double minDifference = Double.MaxValue;

            int index = 0;

            for (int i = 0; i < array.Length; i++)
            {
                difference = Math.Abs(array[i] - refElement);

                if (difference < minDifference)
                {
                    minDifference = difference;
                    index = i;
                }
            }

            return index;
        }


        /// <summary>
        /// The method calculates DICOM GSDF based on known points of the characteristic curve 
        /// according to DICOM PS 3-14 part.
        /// </summary>
        /// <param name="inputDepth">Depth of LUT input channels</param>
        /// <param name="outputDepth">Depth of LUT output channels</param>
        /// <param name="characteristicCurve"></param>
        /// <returns>Return ImGearLUT DICOM GSDF</returns>
        public static ImGearFullLUT BuildStandardDisplayLUT(int inputDepth, int outputDepth, double[] characteristicCurve)
        {
            // Number of entries the loop fills: one more than BitShift.IG_SH_BIT returns for
            // inputDepth.
            int depthOfLutLinear = (int)BitShift.IG_SH_BIT(inputDepth) + 1;
            ImGearFullLUT destLUT = new ImGearFullLUT(inputDepth, false, outputDepth, false);
            // The first and last curve entries are the end points of the luminance range; their
            // JND indices bound the steps below.
            double J1_LM = LuminanceToJNDIndex(characteristicCurve[0]);  // J of the first point of characteristic curve
            double J2_LM = LuminanceToJNDIndex(characteristicCurve[characteristicCurve.Length - 1]); // J of the last point of characteristic curve
            // Steps are equal in JND space, not in luminance: entry 0 sits at J1 and the last
            // entry at J2. Example: J1 = 100, J2 = 600 and 256 entries give a step of 500 / 255,
            // about 1.96.
            double deltaJ_LM = (J2_LM - J1_LM) / (depthOfLutLinear - 1);   // Step of linear LUT domain is equal on given function domain
            double J_i = J1_LM;                                           // J of point with input level idx_i 
            for (int idx_i = 0; idx_i < depthOfLutLinear; idx_i++)
            {
                double luminance_i = JNDIndexToLuminance(J_i);          // Luminescence of point with input level idx_i
                // Each entry stores the index of the curve point whose luminance is closest to the
                // target, so the LUT outputs are curve indices between 0 and Length - 1.
                destLUT[idx_i] = FindClosestPoint(characteristicCurve, luminance_i); 
                // J is built up by repeated addition, so rounding can leave the final entry's J
                // slightly off J2.
                J_i += deltaJ_LM;
            }
    
            return destLUT;
        }

        #endregion

        #region Read Metadata Routines
        /// <summary>
        /// Reads shutter color information
        /// and returns it in special structure SAC[] for search,
        /// it is used at overlay read time.
        /// </summary>
        /// <param name="monochromeTree"></param>
        /// <returns></returns>
        internal static SAC[] ReadShutterColors(ImGearMetadataTree monochromeTree)
        {
            // Returns null when the layer sequence is absent or not a tree. Otherwise it returns
            // an array with one slot per child item; slots for null or non-tree items stay null.
            SAC[] result = null;
            ImGearMetadataNode shutterInfo = monochromeTree.Children.LookUp(GraphicLayerSequenceTag);

            if (null != shutterInfo)
            {
                if (shutterInfo is ImGearMetadataTree)
                {
                    ImGearMetadataTree shutterInfoTree = (ImGearMetadataTree)shutterInfo;                    

                    // The array length equals the child count, so item i and slot i line up.
                    result = new SAC[shutterInfoTree.Children.Count];
                    // Retrieve every declared shutter
                    for (int i = 0; i < shutterInfoTree.Children.Count; i++)
                    {
                        if (null != shutterInfoTree.Children[i])
                        {
                            if (shutterInfoTree.Children[i] is ImGearMetadataTree)
                            {
                                result[i] = new SAC();

                                // Then, retrieve every attribute of current shutter:

                                ImGearMetadataTree curShutter = (ImGearMetadataTree)shutterInfoTree.Children[i];
                                foreach (ImGearMetadataNode leaf in curShutter.Children)
                                {
                                    if (null != leaf)
                                    {
                                        if (leaf is ImGearMetadataLeaf)
                                        {
                                            ImGearMetadataLeaf currentLeaf = (ImGearMetadataLeaf)leaf;
                                            switch (leaf.Tag)
                                            {
                                                case GraphicLayerOrderTag:
                                                    // Layer order is read only when boxed as Int64 and
                                                    // is truncated to int; other representations leave
                                                    // number at 0.
                                                    if (currentLeaf.Data is Int64)
                                                    {
                                                        Int64 idx = (Int64)currentLeaf.Data;
                                                        result[i].number = (int)idx;
                                                    }
                                                    break;
                                                case GraphicLayerTag:
                                                    if (currentLeaf.Data is String)
                                                    {
                                                        result[i].name = (String)currentLeaf.Data;
                                                    }
                                                    break;
                                                case GraphicLayerGrayscaleValueTag: // Grayscale
                                                    if (currentLeaf.Data is ushort)
                                                    {
                                                        ushort value = (ushort)currentLeaf.Data;
                                                        // Only the low byte of the 16-bit grayscale value is
                                                        // kept. Save writes gray c as (c << 8) + c, so the
                                                        // low byte gives c back. Example: 0x7F7F loads as
                                                        // 0x7F.
                                                        result[i].color = new ImGearRGBQuad((int)(byte)value);
                                                    }
                                                    break;
                                                case GraphicLayerRGBValueTag: // RGB
                                                    if (currentLeaf.Data is ushort[])
                                                    {
                                                        ushort[] values = (ushort[])currentLeaf.Data;
                                                        // Each channel keeps its low byte, and the array
                                                        // needs at least three entries. Save stores every
                                                        // channel as (c << 8) + c, so this recovers c
                                                        // exactly.
                                                        result[i].color = new ImGearRGBQuad((int)(byte)values[0], (int)(byte)values[1], (int)(byte)values[2]);
                                                    }
                                                    break;

                                            }
                                        }
                                    }
                                }

                            }
                        }
                    }

                }
            }

            return result;
        }


        /// <summary>
        /// Calculates size in bytes of a raster row aligned to 32 bits.
        /// </summary>
        /// <param name="width">Row width in pixels</param>
        /// <param name="bitsPerPixel">Bits per pixel</param>
        /// <returns>Aligned row size in bytes</returns>
        private static int AlignedRowSize(int width, int bitsPerPixel)
        {
            // Rounds the bit count up to a multiple of 32, then converts it to bytes. Example:
            // width 10 at 8 bits is 80 bits, rounded to 96, giving 12 bytes; width 10 at 1 bit is
            // 10 bits, rounded to 32, giving 4 bytes.
            return ((width * bitsPerPixel + 31) & ~31) >> 3;
        }

        /// <summary>
        /// Builds the tag of an overlay group element.
        /// </summary>
        /// <param name="group">Overlay group offset</param>
        /// <param name="element">Element number</param>
        /// <returns>Tag value</returns>
        private static int OverlayTag(int group, int element)
        {
            // Adds the offset to group 0x6000 and shifts the result into the upper 16 bits.
            // Example: offset 2 with the rows element 0x0010 gives 0x60020010.
            return ((0x6000 + group) << 16) + element;
        }

        /// <summary>
        /// Reverses the bit order of a byte.
        /// </summary>
        /// <param name="x">Input byte</param>
        /// <returns>Byte with reversed bit order</returns>
        private static byte FlipBits(byte x)
        {
            // Reverses the bit order by shifting the result left and appending the input's lowest
            // bit, eight times. Example: 0x01 becomes 0x80, and 0xB0 (10110000) becomes 0x0D
            // (00001101).
            byte result = 0;
            for (int i = 0; i < 8; i++)
            {
                result <<= 1;
                result += (byte)(x % 2);
                x >>= 1;
            }
            return result;
        }


        /// <summary>
        /// Produces tag with active overlay pixels 
        /// </summary>
        /// <param name="artPage"></param>
        /// <param name="page"></param>
        public static void SaveOverlay(ImGearARTPage artPage, ImGearRasterPage page)
        {
            // Only pages whose root metadata is DICOM are processed. ART group i is written to
            // overlay offset 2 * i, one group at a time.
            if (page.Metadata.Child.Format == ImGearMetadataFormats.DICOM)
            {
                ImGearMetadataTree rootTree = (ImGearMetadataTree)page.Metadata.Child;
                ImGearMetadataNode mt = rootTree.Children.LookUp(ImageDataTreeTag);
                // Overlay elements are written into the image-data subtree of the page's root
                // tree.
                ImGearMetadataTree monochromeTree = mt as ImGearMetadataTree;
                for (int groupCount = 0; groupCount < artPage.Groups.Count; groupCount++ )                 
                    SaveOverlayGroupToMonochromeTree(artPage, monochromeTree, page, groupCount);
            }
        }

        /// <summary>
        /// Sub function - not intended to be called outside SaveOverlay.
        /// </summary>
        /// <param name="artPage"></param>
        /// <param name="monochromeTree"></param>
        /// <param name="page"></param>
        /// <param name="groupCount"></param>
        internal static void SaveOverlayGroupToMonochromeTree(ImGearARTPage artPage, ImGearMetadataTree monochromeTree, ImGearRasterPage page, int groupCount )
        {
            // Renders one ART group alone onto a new 24-bit RGB page the size of the source image.
            // The raster overload then thresholds, packs and stores the rendered page.
            ImGearRasterPage groupRasterPage;

            groupRasterPage = new ImGearRasterPage(page.DIB.Width, page.DIB.Height,
                new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new int[] { 8, 8, 8 }, true);

            // A temporary ART page holding only this group makes the burn-in draw just that
            // group's marks.
            ImGearARTPage AddPage = new ImGearARTPage();
            AddPage.Groups.Add(artPage.Groups[groupCount]);
            groupRasterPage = ImGearART.BurnIn(groupRasterPage, AddPage,
                ImGearARTBurnInOptions.ALL, null) as ImGearRasterPage;

            SaveOverlayGroupToMonochromeTree(groupRasterPage, monochromeTree, page, groupCount);
        }


        /// <summary>
        /// Gets bit value from word
        /// </summary>
        /// <param name="data"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        private static byte GetBit(ushort[] data, int index)
        {

            // Reads bit index from the packed words, lowest bit first within each 16-bit word. It
            // returns 255 for a set bit and 0 for a clear one, giving an 8-bit pixel value.
            // Example: index 17 tests bit 1 of word 1.
            if ((data[index / 16] & (ushort)(1 << (index % 16))) > 0)
            {
                return 255;
            }
            return 0;
        }

        /// <summary>
        /// Builds an 8-bit raster from a packed overlay bit array.
        /// </summary>
        /// <param name="width"></param>
        /// <param name="height"></param>
        /// <param name="data"></param>
        /// <returns></returns>
        internal static ImGearRasterPage TranslateRaster(
            int width, 
            int height, 
            ushort[] data)
        {
            // Expands a packed overlay bit array into an 8-bit grayscale page. Bits are consumed
            // as one continuous stream across rows, with no padding at row ends.
            int w = width;
            int h = height;

            //Prepare result page.
            ImGearColorSpace ImGearCS = new ImGearColorSpace(ImGearColorSpaceIDs.I);

            ImGearRasterPage raster = new ImGearRasterPage(w, h, ImGearCS, new int[] { 8 }, true);

            int count = 0;
            for (int i = 0; i < raster.DIB.Height; i++)
            {
                byte[] rasterData = (byte[])raster.DIB.GetRaster(i).Content;
                // Each row is written starting at its offset within the raster's content buffer.
                int offset = raster.DIB.GetRaster(i).Offset;
                for (int j = offset; j < offset + width; j++)
                {
                    // count keeps running across rows, so pixel (x, y) reads bit y * width + x.
                    rasterData[j] = GetBit(data, count++);
                }
            }

            return raster;
        }


        /// <summary>
        /// The method creates group raster representation
        /// </summary>
        /// <param name="groupRasterPage">given raster</param>
        /// <param name="monochromeTree">metadata head</param>
        /// <param name="page"></param>
        /// <param name="groupCount"></param>
        internal static void SaveOverlayGroupToMonochromeTree(ImGearRasterPage groupRasterPage, ImGearMetadataTree monochromeTree, ImGearRasterPage page, int groupCount )
        {
            // Overlay Data
            ushort numberOfRows = 0;
            ushort numberOfCol = 0;
            // Every group is written with overlay type "G", origin (1, 1), 1 bit allocated and bit
            // position 0; only rows, columns and data depend on the raster.
            string areGroup = "G";
            short[] overlayOrigin = new short[] { 1, 1 };
            ushort bitAllocated = 1;
            ushort bitPosition = 0;
            ushort[] overlayData = null;

            // When page is null the thresholding step is skipped, and the burned-in colors go
            // straight to grayscale conversion.
            if (null != page)
            {
                for (int x = 0; x < groupRasterPage.DIB.Height; x++)
                {
                    ImGearArrayRef data = groupRasterPage.DIB.GetRaster(x);
                    byte[] array = data.Content as byte[];
                    int offset = data.Offset;

                    // Steps through 3-byte RGB pixels from the row offset. Any non-zero channel
                    // makes the pixel full white, so the grayscale and 1-bit conversions below see
                    // only pure black and pure white.
                    for (int y = offset; y < offset + groupRasterPage.DIB.Width * 3; y += 3)
                    {
                        if (array[y] > 0 || (array[y + 1] > 0 ) || ( array[y + 2] > 0) )
                        {
                            array[y] = 255;
                            array[y + 1] = 255;
                            array[y + 2] = 255;
                        }
                    }
                }
            }

            // Converts to one channel, then to 1 bit per pixel. The cast below requires the
            // resulting DIB to be a RunLengthDib.
            ImGearRasterProcessing.ConvertColorSpace(groupRasterPage, new ImGearColorSpace(ImGearColorSpaceIDs.I));
            ImGearRasterProcessing.ChangeChannelDepths(groupRasterPage, new int[] { 1 });
            RunLengthDib rasterPage = (RunLengthDib)groupRasterPage.DIB;

            // Dimensions are cast to ushort to match the rows and columns elements; values above
            // 65535 wrap.
            numberOfRows = ((ushort)rasterPage.Height);
            numberOfCol = ((ushort)rasterPage.Width);

            // sz sizes the buffer each row is unpacked into. It starts from the aligned 8-bit row
            // size divided by 8 and is raised by one if it still holds fewer bits than the width.
            // Example: width 100 gives AlignedRowSize 100 and sz 12; since 96 < 100, sz becomes 13
            // bytes.
            int sz = AlignedRowSize(numberOfCol, 8) / 8;
            if (sz * 8 < numberOfCol)
                sz++;

            // One bit per pixel packed into 16-bit words, rounded up. Example: 10 x 10 pixels is
            // 100 bits, which needs 6 full words plus a partial one, so 7 words.
            int axSize = numberOfRows * numberOfCol;
            int itm16Size = axSize / 16;
            if ((axSize % 16) != 0)
                itm16Size++;
            overlayData = new ushort[itm16Size];

            byte[] onerow = new byte[sz];

            // Holds the bit-reversed current source byte between calls, because
            // TranslateBytesToWords reloads it only at the first bit of each byte.
            byte swap_byte = 0;

            int[] scratch = PixelStorage.CreateRowBuffer(rasterPage.Width);

            for (int y = 0; y < rasterPage.Height; y++)
            {
                // onerow is refilled from each row's runs before that row's bits are copied.
                scratch = rasterPage.RowRuns[y];

                PixelStorage.UnpackRow(scratch, onerow, 0, sz);

                for (int x = 0; x < rasterPage.Width; x++)
                {
                    // Pixel x of row y goes to overlay bit y * width + x, the same continuous
                    // order that TranslateOverlayGroup and TranslateRaster read back.
                    TranslateBytesToWords(onerow, x, overlayData, x + y * rasterPage.Width, ref swap_byte);
                }
            }

            // Group index i becomes offset 2 * i, so groups 0, 1 and 2 are written to 0x6000,
            // 0x6002 and 0x6004; LoadOverlay scans the same even offsets.
            groupCount *= 2; // overlay groups are even numbered
            // Each element is looked up first and created only when absent, and its Data is then
            // set either way. Repeated saves therefore replace the values instead of adding
            // duplicate elements.
            ImGearMetadataNode monoOverNode = monochromeTree.Children.LookUp(OverlayTag(groupCount, OverlayTypeElement));
            if (null == monoOverNode)
            {
                IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(
                    ImGearMetadataFormats.DICOM,
                    OverlayTag(groupCount, OverlayTypeElement));
                // The value representation for a new overlay element comes from the dictionary
                // record for that exact tag.
                ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;
                monoOverNode = new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM, OverlayTag(groupCount, OverlayTypeElement), areGroup, vr,true);
                monochromeTree.Children.Add(monoOverNode);
            }
            (monoOverNode as ImGearMetadataLeaf).Data = (object)areGroup;

            // Same find-or-create step for the rows element, holding the height of the 1-bit
            // raster.
            monoOverNode = monochromeTree.Children.LookUp(OverlayTag(groupCount, OverlayRowsElement));
            if (null == monoOverNode)
            {
                IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(
                    ImGearMetadataFormats.DICOM,
                    OverlayTag(groupCount, OverlayRowsElement));
                ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;
                monoOverNode = new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM, 
                    OverlayTag(groupCount, OverlayRowsElement), 
                    numberOfRows, vr, 
                    true);
                monochromeTree.Children.Add(monoOverNode);
            }
            (monoOverNode as ImGearMetadataLeaf).Data = (object)numberOfRows;

            // Same step for the columns element, holding the raster width.
            monoOverNode = monochromeTree.Children.LookUp(OverlayTag(groupCount, OverlayColumnsElement));
            if (null == monoOverNode)
            {
                IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(
                    ImGearMetadataFormats.DICOM, 
                    OverlayTag(groupCount, OverlayColumnsElement));
                ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;
                    monoOverNode = new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM, 
                        OverlayTag(groupCount, OverlayColumnsElement), 
                        numberOfCol, vr, 
                        true);
                monochromeTree.Children.Add(monoOverNode);
            }
            (monoOverNode as ImGearMetadataLeaf).Data = (object)numberOfCol;

            // Same step for the origin element, always written as (1, 1).
            monoOverNode = monochromeTree.Children.LookUp(OverlayTag(groupCount, OverlayOriginElement));
            if (null == monoOverNode)
            {
                IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(
                    ImGearMetadataFormats.DICOM, OverlayTag(groupCount, OverlayOriginElement));
                ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;
                monoOverNode = new ImGearMetadataLeaf(
                    ImGearMetadataFormats.DICOM, 
                    OverlayTag(groupCount, OverlayOriginElement), 
                    overlayOrigin, 
                    vr, 
                    true);
                monochromeTree.Children.Add(monoOverNode);
            }
            (monoOverNode as ImGearMetadataLeaf).Data = (object)overlayOrigin;

            // One bit allocated per overlay pixel, matching the packing done above.
            monoOverNode = monochromeTree.Children.LookUp(OverlayTag(groupCount, OverlayBitsAllocatedElement));
            if (null == monoOverNode)
            {
                IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(
                    ImGearMetadataFormats.DICOM,
                    OverlayTag(groupCount, OverlayBitsAllocatedElement));
                ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;
                monoOverNode = new ImGearMetadataLeaf(
                    ImGearMetadataFormats.DICOM,
                    OverlayTag(groupCount, OverlayBitsAllocatedElement),
                    bitAllocated,
                    vr,
                    true);
                monochromeTree.Children.Add(monoOverNode);
            }
            (monoOverNode as ImGearMetadataLeaf).Data = (object)bitAllocated;

            // Bit position is always written as 0.
            monoOverNode = monochromeTree.Children.LookUp(OverlayTag(groupCount, OverlayBitPositionElement));
            if (null == monoOverNode)
            {
                IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(
                    ImGearMetadataFormats.DICOM,
                    OverlayTag(groupCount, OverlayBitPositionElement));
                ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;
                monoOverNode = new ImGearMetadataLeaf(
                    ImGearMetadataFormats.DICOM,
                    OverlayTag(groupCount, OverlayBitPositionElement),
                    bitPosition, 
                    vr, 
                    true);
                monochromeTree.Children.Add(monoOverNode);
            }
            (monoOverNode as ImGearMetadataLeaf).Data = (object)(bitPosition);

            // The overlay data element receives the packed word array built above, replacing any
            // earlier array.
            monoOverNode = monochromeTree.Children.LookUp(OverlayTag(groupCount, OverlayDataElement));
            if (null == monoOverNode)
            {
                IImGearMetadataDictRecord record = ImGearMetadataDictionary.LookUp(
                    ImGearMetadataFormats.DICOM, OverlayTag(groupCount, OverlayDataElement));
                ImGearDICOMValueRepresentations vr = (record as ImGearDICOMMetadataDictRecord).ValueRepresentation;
                monoOverNode = new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM,
                    OverlayTag(groupCount, OverlayDataElement),
                    overlayData,
                    vr, 
                    true);
                monochromeTree.Children.Add(monoOverNode);
            }
            (monoOverNode as ImGearMetadataLeaf).Data = (object)(overlayData);
        }

        /// <summary>
        /// Translates a packed raster row to the overlay word array
        /// </summary>
        /// <param name="array"></param>
        /// <param name="arrayIndex"></param>
        /// <param name="overlayData"></param>
        /// <param name="wordIndex"></param>
        /// <param name="lastbyte"></param>
        private static void TranslateBytesToWords(byte[] array, int arrayIndex, ushort[] overlayData, int wordIndex, ref byte lastbyte)
        {
            // Copies one pixel bit from a packed byte row into the word array. Each source byte is
            // reversed with FlipBits when first reached, so pixel 0 of a byte reads its most
            // significant bit. Example: pixel 9 reads bit 1 of flipped byte 1, which is bit 6 of
            // the original byte.
            int arrayBitIndex = arrayIndex % 8;
            int wordBitIndex = wordIndex % 16;

            arrayIndex = arrayIndex / 8;
            wordIndex = wordIndex / 16;

            // The byte is reloaded only at a byte boundary, so pixels must be visited in
            // increasing order starting from a multiple of 8; the caller's x loop starts at 0 on
            // every row.
            if (arrayBitIndex == 0)
            {
                lastbyte = FlipBits(array[arrayIndex]);
            }
            ushort result = lastbyte;
            result >>= arrayBitIndex;
            result &= 1;

            // The bit is ORed in, so the word array must start zeroed, as a freshly allocated
            // array does.
            overlayData[wordIndex] |= (ushort)(result << wordBitIndex);
        }


        /// <summary>
        /// Translates overlay group to a 1-bit raster page
        /// </summary>
        /// <param name="groupNum">Overlay group number</param>
        /// <param name="tree">metadata containing Overlay</param>
        /// <returns></returns>
        private static ImGearRasterPage TranslateOverlayGroup(int groupNum, ImGearMetadataTree tree)
        {
            // Returns null unless the overlay type is a string leaf, the rows element is a leaf
            // and the data element holds a ushort[]. Columns are optional and default to width 0.
            ImGearMetadataNode node = tree.Children.LookUp(OverlayTag(groupNum, OverlayTypeElement));
            if (node is ImGearMetadataLeaf)
            {
                if (!((node as ImGearMetadataLeaf).Data is String))
                {
                    return null;
                }
            }
            else
            {
                return null;
            }

            ushort numberOfRows = 0;
            ushort numberOfCol = 0;
            ushort[] overlayData = null;

            node = tree.Children.LookUp(OverlayTag(groupNum, OverlayRowsElement));
            if (node is ImGearMetadataLeaf)
            {
                // Rows must be boxed as ushort for this unboxing cast to succeed.
                numberOfRows = (ushort)(node as ImGearMetadataLeaf).Data;
            }
            else
            {
                return null;
            }

            node = tree.Children.LookUp(OverlayTag(groupNum, OverlayColumnsElement));
            if (node is ImGearMetadataLeaf)
            {
                // If the columns element is absent, numberOfCol stays 0 and the raster has no
                // width.
                numberOfCol = (ushort)(node as ImGearMetadataLeaf).Data;
            }

            node = tree.Children.LookUp(OverlayTag(groupNum, OverlayOriginElement));
            if (node is ImGearMetadataLeaf)
            {
                short[] res = (short[])(node as ImGearMetadataLeaf).Data;
            }

            node = tree.Children.LookUp(OverlayTag(groupNum, OverlayBitPositionElement));
            if (node is ImGearMetadataLeaf)
            {
                ushort bitpos = (ushort)(node as ImGearMetadataLeaf).Data;
            }

            node = tree.Children.LookUp(OverlayTag(groupNum, OverlayDataElement));
            if (node is ImGearMetadataLeaf)
            {
                overlayData = (ushort[])(node as ImGearMetadataLeaf).Data;
            }

            if (overlayData == null)
            {
                return null;
            }

            // Builds a 1-bit grayscale page of the stored size and fills it from the continuous
            // bit stream, where pixel (x, y) takes bit y * width + x.
            ImGearRasterPage raster = new ImGearRasterPage(numberOfCol, numberOfRows,
                new ImGearColorSpace(ImGearColorSpaceIDs.I), new int[] { 1 }, true);
            RunLengthDib dib = (RunLengthDib)raster.DIB;
            // Row buffer is 1 bit per pixel aligned to 32 bits. Example: width 100 gives 128 bits,
            // 16 bytes.
            int rowSize = AlignedRowSize(dib.Width, 1);
            byte[] rowBytes = new byte[rowSize];
            int[] scratch = PixelStorage.CreateRowBuffer(dib.Width);

            for (int y = 0; y < dib.Height; y++)
            {
                for (int x = 0; x < dib.Width; x++)
                {
                    // Fills rowBytes bit by bit; each byte is cleared at its first bit and
                    // reversed after its eighth.
                    TranslateBitsToBytes(overlayData, x + y * dib.Width, rowBytes, x);
                }
                PixelStorage.a(rowBytes, 0, scratch, dib.Width);
                // Row y's stored runs are produced by PackRow from scratch after the preceding
                // call on rowBytes.
                dib.RowRuns[y] = PixelStorage.PackRow(scratch);
            }

            return raster;
        }


        /// <summary>
        /// Translates a bit of the overlay word array to a packed raster row
        /// </summary>
        /// <param name="overlayData"></param>
        /// <param name="wordIndex"></param>
        /// <param name="array"></param>
        /// <param name="arrayIndex"></param>
        private static void TranslateBitsToBytes(ushort[] overlayData, int wordIndex, byte[] array, int arrayIndex)
        {
            // Reverse of TranslateBytesToWords: reads bit wordIndex % 16 of word wordIndex / 16
            // and builds each byte lowest bit first. It clears the byte at bit 0 and reverses it
            // with FlipBits after bit 7, so the first pixel of a full byte lands in its most
            // significant bit.
            int wordBitIndex = wordIndex % 16;
            int arrayBitIndex = arrayIndex % 8;

            wordIndex = wordIndex / 16;
            arrayIndex = arrayIndex / 8;

            ushort result = overlayData[wordIndex];
            result >>= wordBitIndex;
            result &= 1;

            if (arrayBitIndex == 0)
            {
                array[arrayIndex] = 0;
            }

            array[arrayIndex] |= (byte)(result << arrayBitIndex);

            if (arrayBitIndex == 7)
                array[arrayIndex] = FlipBits(array[arrayIndex]);
        }



        /// <summary>
        /// Loads art page based on overlay information read from file
        /// </summary>
        /// <param name="source"></param>
        /// <returns></returns>
        public static ImGearARTPage LoadOverlay(ImGearPage source)
        {
            // Scans even overlay offsets 0 through 28 (groups 0x6000 to 0x601C). Each present
            // overlay becomes an embedded image mark in its own ART group.
            if (source.Metadata.Child.Format == ImGearMetadataFormats.DICOM)
            {
                ImGearMetadataTree rootTree = (ImGearMetadataTree)source.Metadata.Child;
                ImGearMetadataNode mt = rootTree.Children.LookUp(ImageDataTreeTag);
                ImGearMetadataTree monochromeTree = mt as ImGearMetadataTree;
                // Returns null when the image-data subtree is absent, but an empty ART page when
                // the subtree exists without overlays.
                if (null == monochromeTree)
                {
                    return null;
                }

                ImGearARTPage artpage = new ImGearARTPage();
                // even overlay groups
                for (int groupNum = 0; groupNum < 30; groupNum += 2)
                {
                    ImGearRasterPage rasterpage = TranslateOverlayGroup(groupNum, monochromeTree);
                    if (null != rasterpage)
                    {
                        ImGearRectangle bounds = new ImGearRectangle(rasterpage.DIB.Width, rasterpage.DIB.Height);
                        // A two-entry palette is set before the mark is created. The palette and
                        // transparency are set again below on the page read back from the mark, so
                        // they apply to whatever page the mark holds.
                        rasterpage.DIB.Palette = new ImGearRGBQuad[2];
                        ImGearARTImageEmb mark = new ImGearARTImageEmb(bounds, rasterpage);

                        // The group name is the offset as decimal text, for example "2" for
                        // overlay group 0x6002.
                        ImGearARTGroup group = new ImGearARTGroup(groupNum.ToString(), "");

                        // AddMark receives the index returned by Groups.Add, so each overlay lands
                        // in the group just created.
                        int nMarkID = artpage.AddMark(mark, ImGearARTCoordinatesType.DEVICE_COORD, artpage.Groups.Add(group));

                        rasterpage = (artpage.MarkGet(nMarkID) as ImGearARTImageEmb).Page as ImGearRasterPage;

                        rasterpage.DIB.Palette = new ImGearRGBQuad[2];
                        // Entry 0 is black and entry 1 is (255, 255, 0), so set overlay bits draw
                        // yellow, and black is given as the transparency color.
                        rasterpage.DIB.Palette[0].Red = rasterpage.DIB.Palette[0].Green = rasterpage.DIB.Palette[0].Blue = (byte)0;
                        rasterpage.DIB.Palette[1].Blue = (byte)0;
                        rasterpage.DIB.Palette[1].Red = rasterpage.DIB.Palette[1].Green = (byte)255;
                        rasterpage.Transparency = new ImGearTransparency(0, 0, 0);
                    }
                }
                return artpage;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        ///  <para><b>Supported Imaging Technologies</b></para>
        /// <para>Desktop (XP or .NET)</para>
        /// Loads overlay information from specified page.
        /// </summary>
        /// <param name="source">The source page to load overlays.</param>
        /// <param name="useLegacyMarks">Whether to use old ImGearARTImageEmb legacy marks when loading overlay information.
        /// Actually, these legacy graphic marks bring conflicts with some ART methods.
        /// </param>
        /// <returns>
        /// <para>Annotation page with loaded overlays.</para>
        /// <para>Null in case source page doesn't have any overlays.</para>
        /// </returns>
        public static ImGearARTPage LoadOverlay(ImGearPage source, bool useLegacyMarks)
        {
            // Same scan as the one-argument overload; useLegacyMarks chooses between
            // ImGearARTImageEmb and ImGearARTImage marks.
            if (source.Metadata.Child.Format != ImGearMetadataFormats.DICOM)
            {
                return null;
            }

            ImGearMetadataTree rootTree = (ImGearMetadataTree)source.Metadata.Child;
            ImGearMetadataNode mt = rootTree.Children.LookUp(ImageDataTreeTag);
            ImGearMetadataTree monochromeTree = mt as ImGearMetadataTree;

            if (null == monochromeTree)
            {
                return null;
            }

            ImGearARTPage artpage = new ImGearARTPage();

            // even overlay groups
            for (int groupNum = 0; groupNum < 30; groupNum += 2)
            {
                ImGearRasterPage rasterpage = TranslateOverlayGroup(groupNum, monochromeTree);
                if (null != rasterpage)
                {
                    ImGearRectangle bounds = new ImGearRectangle(rasterpage.DIB.Width, rasterpage.DIB.Height);

                    rasterpage.DIB.Palette = new ImGearRGBQuad[2];

                    //Convert the page to 8 bit depth for older runtimes for better quality rendering.
                    if (!useLegacyMarks)
                    {
                        // With legacy marks the page stays at 1 bit; the depth change applies only
                        // to non-legacy marks on a runtime whose major version is below 4.
                        if (Environment.Version.Major < 4)
                            ImGearRasterProcessing.ChangeChannelDepths(rasterpage, new int[] { 8 });
                    }

                    ImGearARTGroup group = new ImGearARTGroup(groupNum.ToString(), "");

                    // Both branches add the mark to a new group and then read back the page the
                    // mark holds, so the palette below is applied to that page.
                    if (useLegacyMarks)
                    {
                        ImGearARTImageEmb mark = new ImGearARTImageEmb(bounds, rasterpage);
                        int nMarkID = artpage.AddMark(mark, ImGearARTCoordinatesType.DEVICE_COORD, artpage.Groups.Add(group));
                        rasterpage = (artpage.MarkGet(nMarkID) as ImGearARTImageEmb).Page as ImGearRasterPage;
                    }
                    else
                    {
                        ImGearARTImage mark = new ImGearARTImage(bounds, rasterpage);
                        int nMarkID = artpage.AddMark(mark, ImGearARTCoordinatesType.DEVICE_COORD, artpage.Groups.Add(group));
                        rasterpage = (artpage.MarkGet(nMarkID) as ImGearARTImage).Page as ImGearRasterPage;
                    }

                    // Same yellow-on-black palette and black transparency as the one-argument
                    // overload.
                    rasterpage.DIB.Palette = new ImGearRGBQuad[2];
                    rasterpage.DIB.Palette[0].Red = rasterpage.DIB.Palette[0].Green = rasterpage.DIB.Palette[0].Blue = (byte)0;
                    rasterpage.DIB.Palette[1].Blue = (byte)0;
                    rasterpage.DIB.Palette[1].Red = rasterpage.DIB.Palette[1].Green = (byte)255;
                    rasterpage.Transparency = new ImGearTransparency(0, 0, 0);
                }
            }

            return artpage;
        }


        /// <summary>
        /// Read ART annotation page from given presentation state overlay tree
        /// </summary>
        /// <param name="overTree">Graphic annotation sequence tree</param>
        /// <param name="dib">Image the annotations belong to</param>
        /// <param name="shutterColors">Layer colors</param>
        /// <returns></returns>
        internal static ImGearARTPage ReadPrOverlayGroups(ImGearMetadataTree overTree, ImGearDIB dib, 
            SAC[] shutterColors)
        {
            // Each item tree in the annotation sequence becomes one ART group named after its
            // layer. Text objects become ImGearARTText marks and graphic objects become curve,
            // polyline, polygon, point or ellipse marks, all colored by looking the layer name up
            // in shutterColors.
            ImGearARTPage artPage = new ImGearARTPage();
            foreach (ImGearMetadataNode tmpNode in overTree.Children)
            {
                if (null == tmpNode)
                { continue; }

                if (tmpNode is ImGearMetadataTree)
                {
                    ImGearMetadataTree currentGroup = tmpNode as ImGearMetadataTree;

                    // Create group
                    // Look for name
                    String groupName = "";
                    // The group name stays empty when the layer element is missing or not a
                    // string.
                    ImGearMetadataNode name = currentGroup.Children.LookUp(GraphicLayerTag);
                    ImGearMetadataNode node = name;
                    if (null != node)
                    {

                        if (node is ImGearMetadataLeaf)
                        {
                            ImGearMetadataLeaf leaf = node as ImGearMetadataLeaf;
                            if (leaf.Data is String)
                            {
                                groupName = (String)leaf.Data;
                            }
                        }


                    }

                    ImGearARTGroup group = new ImGearARTGroup(groupName, "");
                    // Marks below are added by groupName rather than by this index.
                    int nGroupID = artPage.Groups.Add(group);

                    // Text objects
                    ImGearMetadataNode groupGraphicObjectSequenceMT = 
                        currentGroup.Children.LookUp(TextObjectSequenceTag);
                    if (null != groupGraphicObjectSequenceMT)
                    {
                        if (groupGraphicObjectSequenceMT is ImGearMetadataTree)
                        {
                            ImGearMetadataTree marksGroup = (ImGearMetadataTree)groupGraphicObjectSequenceMT;
                            foreach (ImGearMetadataNode tempNode in marksGroup.Children)
                            {
                                if (null == tempNode)
                                {
                                    continue;
                                }
                                if (tempNode is ImGearMetadataTree)
                                {
                                    ImGearMetadataTree currentMark = (ImGearMetadataTree)tempNode;
                                    // Bounding-box units default to pixels; any string other than
                                    // "PIXEL" or "P" switches to relative values scaled by the
                                    // image size.
                                    bool pixelCoordinates = true;
                                    ImGearMetadataNode unitData = currentMark.Children.LookUp(BoundingBoxAnnotationUnitsTag);
                                    {
                                        if (null != unitData)
                                        {
                                            if (unitData is ImGearMetadataLeaf)
                                            {
                                                ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)unitData;
                                                if (leaf.Data is String)
                                                { 
                                                    String samun = (String)leaf.Data;
                                                    if ((samun != "PIXEL") && (samun != "P"))
                                                    {
                                                        pixelCoordinates = false;
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    // Same units rule, applied to the anchor point.
                                    bool displayCoordinates = true;
                                    ImGearMetadataNode displayUnitData =
                                        currentMark.Children.LookUp(AnchorPointAnnotationUnitsTag);
                                    {
                                        if (null != displayUnitData)
                                        {
                                            if (displayUnitData is ImGearMetadataLeaf)
                                            {
                                                ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)displayUnitData;
                                                if (leaf.Data is String)
                                                {
                                                    String samun = (String)leaf.Data;
                                                    if ((samun != "PIXEL") && (samun != "P"))
                                                    {
                                                        displayCoordinates = false;
                                                    }
                                                }
                                            }
                                        }
                                    }

                                    // Detect, whether the anchor point is visible
                                    bool textAnnotation = false;
                                    // An anchor-visibility string of "T", "N", "TRUE" or "Y"
                                    // enables reading the anchor point; a missing element leaves
                                    // the mark without a callout.
                                    ImGearMetadataNode anchorVisibilityData =
                                        currentMark.Children.LookUp(AnchorPointVisibilityTag);
                                    if (null != anchorVisibilityData && anchorVisibilityData is ImGearMetadataLeaf)
                                    {
                                        ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)anchorVisibilityData;
                                        if (leaf.Data is String)
                                        {
                                            String visibility = (String)leaf.Data;
                                            if (visibility == "T" || visibility == "N" || visibility == "TRUE" || visibility == "Y")
                                            {
                                                textAnnotation = true;
                                            }
                                        }
                                    }
                                    // Read callout point
                                    ImGearARTCallout callout = null;

                                    if (textAnnotation)
                                    {
                                        ImGearMetadataNodeList children = currentMark.Children;
                                        ImGearMetadataNode calloutPointdata =
                                            children.LookUp(AnchorPointTag);
                                        node = calloutPointdata;
                                        if (null != node)
                                        {
                                            if (node is ImGearMetadataLeaf)
                                            {
                                                ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                                                // Only a float[] anchor is used. It becomes an
                                                // invisible callout with a border of width 2 in the
                                                // layer color.
                                                if (leaf.Data is float[]) // The case of CallOut point
                                                {
                                                    float[] pt = (float[])leaf.Data;
                                                    // Pixel units, or either coordinate above 1, mean
                                                    // the values are pixels; otherwise both are
                                                    // fractions of the image size. Example: (0.5, 0.25)
                                                    // on a 512 x 256 image gives (256, 64).
                                                    if( displayCoordinates || pt[0] > 1 || pt[1] > 1) // handle old relative coordinates
                                                        callout = new ImGearARTCallout(ImGearARTCalloutType.Invisible,
                                                        (int)pt[0], (int)pt[1],
                                                        new ImGearARTBorder(SAC.FindColor(groupName, shutterColors), 2));
                                                    else
                                                        callout = new ImGearARTCallout(ImGearARTCalloutType.Invisible,
                                                        (int)(pt[0] * dib.Width), (int)(pt[1] * dib.Height),
                                                        new ImGearARTBorder(SAC.FindColor(groupName, shutterColors), 2));

                                                }
                                            }
                                        }
                                    }

                                    // Detect text position
                                    ImGearRectangle bounds = new ImGearRectangle(0, 0);
                                    // Both stay null when their corner element is missing, which
                                    // changes which values are used for the distance measured
                                    // below.
                                    float[] boundingBoxTopLeft = null;
                                    float[] boundingBoxBottomRight = null;

                                    node = currentMark.Children.LookUp(BoundingBoxTopLeftHandCornerTag);
                                    if (null != node) // It's a text
                                    {
                                        if (node is ImGearMetadataLeaf)
                                        {
                                            ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                                            if (leaf.Data is float[])
                                            {
                                                boundingBoxTopLeft = (float[])(leaf.Data);
                                                // Same test as for the anchor: a coordinate above 1
                                                // is taken as pixels even when the units say
                                                // otherwise. The bottom-right corner below follows
                                                // the same rule.
                                                if (pixelCoordinates || boundingBoxTopLeft[0] > 1 || boundingBoxTopLeft[1] > 1) // handle old relative coordinates
                                                { 
                                                    bounds.Left = (int)boundingBoxTopLeft[0];
                                                    bounds.Top = (int)boundingBoxTopLeft[1];
                                                }
                                                else
                                                {                                                
                                                    bounds.Left = (int)(boundingBoxTopLeft[0] * dib.Width);
                                                    bounds.Top = (int)(boundingBoxTopLeft[1] * dib.Height);
                                                }
                                            }
                                        }
                                    }

                                    // Grab width and height of the bounding box of text 

                                    node = currentMark.Children.LookUp(BoundingBoxBottomRightHandCornerTag);
                                    if( null != node)
                                    {                                    
                                        if (node is ImGearMetadataLeaf)
                                        {
                                            ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                                            if (leaf.Data is float[])
                                            {
                                                boundingBoxBottomRight = (float[])(leaf.Data);
                                                if (pixelCoordinates || boundingBoxBottomRight[0] > 1 || boundingBoxBottomRight[1] > 1) // handle old relative coordinates
                                                {
                                                    bounds.Right = (int)(boundingBoxBottomRight[0]);
                                                    bounds.Bottom = (int)(boundingBoxBottomRight[1]);
                                                }
                                                else
                                                {
                                                    bounds.Right = (int)(boundingBoxBottomRight[0] * dib.Width);
                                                    bounds.Bottom = (int)(boundingBoxBottomRight[1] * dib.Height);
                                                }
                                            }
                                        }                           
                                    }

                                    // Get section, in which text rotated.
                                    // Section->ART angle abbreviation:
                                    // 1 Section - 0    degrees
                                    // 2 Section - -90  degrees
                                    // 3 Section - 180  degrees
                                    // 4 Section - 90   degrees
                                    //
                                    // Sections look like this:
                                    // \ 2 /
                                    //  \ /
                                    // 3 X 1
                                    //  / \
                                    // / 4 \

                                    int det_section = 0;

                                    // The code is chosen from the corner order: Left > Right with
                                    // Top < Bottom gives 900, both reversed gives 1800, and Left <
                                    // Right with Top > Bottom gives 2700. Equal coordinates on
                                    // either axis leave 0, the same as the normal order.
                                    if ((bounds.Left > bounds.Right) && (bounds.Top < bounds.Bottom))
                                        det_section = 900;
                                    if ((bounds.Left > bounds.Right) && (bounds.Top > bounds.Bottom))
                                        det_section = 1800;
                                    if ((bounds.Left < bounds.Right) && (bounds.Top > bounds.Bottom))
                                        det_section = 2700;

                                    // Distance between anchor and top/bottom of section 1 / Distance between anchor and left/right
                                    float distanceToBorder;

                                    // For codes 900 and 2700 the x extent of the box is measured,
                                    // otherwise the y extent. The raw float corners are used when
                                    // both exist, keeping fractional values; otherwise the integer
                                    // bounds are used.
                                    if ((det_section == 2700) || (det_section == 900))
                                    {
                                        if (null != boundingBoxTopLeft && null != boundingBoxBottomRight)
                                            distanceToBorder = Math.Abs(boundingBoxTopLeft[0] - boundingBoxBottomRight[0]);
                                        else
                                            distanceToBorder = (float)Math.Abs(bounds.Left - bounds.Right);
                                    }
                                    else
                                    {
                                        if (null != boundingBoxTopLeft && null != boundingBoxBottomRight)
                                            distanceToBorder = Math.Abs(boundingBoxTopLeft[1] - boundingBoxBottomRight[1]);
                                        else
                                            distanceToBorder = (float)Math.Abs(bounds.Top - bounds.Bottom);
                                    }

                                    // Zero becomes 0.5, and anything above 0.5 is reduced by 0.5.
                                    // Example: a 20-pixel extent gives 19.5.
                                    if (distanceToBorder == 0) 
                                        distanceToBorder = 0.5f; // no distance
                                    else if (distanceToBorder > 0.5f) 
                                        distanceToBorder = distanceToBorder - 0.5f;

                                    // The four fields and units are copied into a new resolution
                                    // object before conversion, so dib.ImageResolution keeps its
                                    // own units.
                                    ImGearResolution imageResolution = (ImGearResolution)dib.ImageResolution;
                                    int resDenom = imageResolution.XNumerator;
                                    int resDPCM = imageResolution.XDenominator;
                                    int formDenom = imageResolution.YNumerator;
                                    int formDPCM = imageResolution.YDenominator;
                                    ImGearResolutionUnits units = imageResolution.Units;

                                    // The copy is converted to inches, so its Y ratio below is a
                                    // dots-per-inch figure.
                                    imageResolution = new ImGearResolution(resDenom, resDPCM, formDenom, formDPCM, units);
                                    imageResolution.ConvertUnits(ImGearResolutionUnits.INCHES);

                                    // dpi is the vertical ratio rounded to nearest, and dpmm is
                                    // 0.0254 * dpi plus 0.5, truncated. Example: 96 dpi gives
                                    // 2.9384, so dpmm is 2; 300 dpi gives 8.12, so dpmm is 8. A
                                    // dpi of 0 falls back to FontResolution.
                                    int dpi = (int)((double)imageResolution.YNumerator / (double)imageResolution.YDenominator + 0.5);
                                    int dpmm = dpi == 0 ? (int)FontResolution : (int)(0.0254 * dpi + 0.5);  // DPI to DPMM translation
                                    // mmtoscale is dpmm divided by FontScale. The distance is
                                    // multiplied by it, offset by 0.5 and negated, so
                                    // distanceToBorder ends up as the negative size request passed
                                    // to the font metrics.
                                    float mmtoscale = dpmm / FontScale;
                                    distanceToBorder = -(float)(distanceToBorder * mmtoscale + 0.5);

                                    // height, the new extent across the text, is the absolute
                                    // distance times mmtoscale plus a tenth of the absolute
                                    // distance, each part truncated to int.
                                    int height = (int)(System.Math.Abs(distanceToBorder) * mmtoscale) + (int)(System.Math.Abs(distanceToBorder) * 0.1f);

                                    float fontSize = distanceToBorder;               // Calculate Font Size
                                    // The negative request is passed to
                                    // ARTFontMetrics.CalculateFontSize with the same resolution
                                    // and scale used on save.
                                    fontSize = ARTFontMetrics.CalculateFontSize("Arial Unicode MS", fontSize, FontResolution, FontScale);

                                    // Rebuilds one far edge from its opposite edge. Code 900 sets
                                    // Right = Left + height, 2700 sets Right = Left - height, 1800
                                    // sets Bottom = Top - height, and the default sets Bottom =
                                    // Top + height, overwriting the value read from the file.
                                    switch (det_section)
                                    {
                                        case 900:
                                            bounds.Right = bounds.Left + height; break;
                                        case 1800:
                                            bounds.Bottom = bounds.Top - height; break;
                                        case 2700:
                                            bounds.Right = bounds.Left - height; break;
                                        default:
                                            bounds.Bottom = bounds.Top + height; break;
                                    }  

                                    // Common data
                                    String unformatted = "";
                                    ImGearMetadataNode unformattedMT =
                                        currentMark.Children.LookUp(UnformattedTextValueTag);
                                    node = unformattedMT;
                                    if (null != node)
                                    {
                                        if (node is ImGearMetadataLeaf)
                                        {
                                            ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                                            if (leaf.Data is String)
                                            {
                                                unformatted = (String)leaf.Data;

                                                // Now let's count how many char strokes our annotation occupies
                                                // To do it, find within string special characters like 
                                                // CR, NL and divide font size depending on that information
                                                int strNum = GetStringStrokesFromUnformatted(unformatted);

                                                // The font size is divided by the line count, and an
                                                // exact 0 becomes 1. Example: size 24 over 3 lines
                                                // gives 8.
                                                fontSize = fontSize / strNum;
                                                if (fontSize == 0)
                                                {
                                                    fontSize = 1;
                                                }
                                            }  
                                        }
                                    }

                                    // Create ART mark
                                    ImGearARTText mark = new ImGearARTText(bounds, unformatted, SAC.FindColor(groupName, shutterColors),
                                        ImGearARTTextType.DIRECT_TEXT, 255,
                                        null, null, false, 255, 
                                        "Arial Unicode MS", fontSize, ImGearARTFontStyles.Regular,
                                        null, callout);
                                    // Marks use device coordinates, matching the pixel values
                                    // computed above.
                                    int nMarkID = artPage.AddMark(mark, ImGearARTCoordinatesType.DEVICE_COORD, groupName);
                                }
                            }
                        }
                    }
                    // Graphic
                    ImGearMetadataNode graphicGraphicObjectSequenceMT =
                        currentGroup.Children.LookUp(GraphicObjectSequenceTag);
                    if (null != graphicGraphicObjectSequenceMT)
                    {
                        if (graphicGraphicObjectSequenceMT is ImGearMetadataTree)
                        {
                            ImGearMetadataTree curentPrGraphicObject = (ImGearMetadataTree)graphicGraphicObjectSequenceMT;
                            foreach (ImGearMetadataNode curMark in curentPrGraphicObject.Children)
                            {
                                if (curMark is ImGearMetadataTree)
                                {
                                    ImGearMetadataTree curmarkTree = (ImGearMetadataTree)curMark;
                                    // isClosed is set by a fill string of "T", "N", "TRUE" or "Y",
                                    // while hasFilledAttribute records only that some string fill
                                    // element exists, whatever its value.
                                    bool isClosed = false;
                                    bool hasFilledAttribute = false;

                                    ImGearMetadataNode filledNode =
                                        curmarkTree.Children.LookUp(GraphicFilledTag);
                                    if (null != filledNode && filledNode is ImGearMetadataLeaf)
                                    {
                                        ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)filledNode;
                                        if (leaf.Data is String)
                                        {
                                            hasFilledAttribute = true;
                                            String filled = (String)leaf.Data;
                                            if (filled == "T" || filled == "N" || filled == "TRUE" || filled == "Y")
                                            {
                                                isClosed = true;
                                            }
                                        }
                                    }

                                    // Missing or unknown graphic types stay SELECT, which matches
                                    // no case in the mark switch below, so no mark is added for
                                    // them.
                                    ImGearARTMarkType markType = ImGearARTMarkType.SELECT;
                                    {
                                        ImGearMetadataNode markTypeNode =
                                            curmarkTree.Children.LookUp(GraphicTypeTag);
                                        if (null != markTypeNode)
                                        {
                                            if (markTypeNode is ImGearMetadataLeaf)
                                            {
                                                ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)markTypeNode;
                                                if (leaf.Data is String)
                                                {
                                                    String markTypeString = (String)leaf.Data;
                                                    switch (markTypeString)
                                                    {
                                                        case "POLYLINE":
                                                        case "POLYGON":
                                                            // POLYLINE and POLYGON both become a polygon when
                                                            // closed and a line otherwise.
                                                            markType = isClosed ? ImGearARTMarkType.POLYGON : ImGearARTMarkType.LINE;
                                                            break;
                                                        case "DOT":
                                                        case "POINT":
                                                            markType = ImGearARTMarkType.POINT;
                                                            break;
                                                        case "INTERPOLATED":
                                                        case "CURVE":
                                                            markType = ImGearARTMarkType.CURVE;
                                                            break;
                                                        case "CIRCLE":
                                                        case "OVAL":
                                                        case "ELLIPSOID":
                                                        case "ELLIPSE":
                                                            markType = ImGearARTMarkType.ELLIPSE;
                                                            break;
                                                    }
                                                }
                                            }
                                        }
                                    }

                                    // Graphic units follow the same "PIXEL"/"P" rule as the text
                                    // units.
                                    bool isPixelCoordinates = true;
                                    ImGearMetadataNode graphic =
                                        curmarkTree.Children.LookUp(GraphicAnnotationUnitsTag);
                                    if (null != graphic)
                                    {
                                        if (graphic is ImGearMetadataLeaf)
                                        {
                                            ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)graphic;
                                            if (leaf.Data is String)
                                            {
                                                String samun = (String)leaf.Data;
                                                if ((samun != "PIXEL") && (samun != "P"))
                                                {
                                                    isPixelCoordinates = false;
                                                }
                                            }
                                        }
                                    }

                                    ushort points = 0;
                                    ImGearPoint[] pointsArray = null;

                                    ImGearMetadataNode pointsNode =
                                        curmarkTree.Children.LookUp(NumberOfGraphicPointsTag);
                                    node = pointsNode;
                                    if (null != node)
                                    {
                                        if (node is ImGearMetadataLeaf)
                                        {
                                            ImGearMetadataLeaf leaf =
                                                (ImGearMetadataLeaf)node;
                                            // The point count must be boxed as UInt16; otherwise
                                            // pointsArray stays null and the graphic data is
                                            // ignored.
                                            if (leaf.Data is UInt16)
                                            {
                                                points = (ushort)leaf.Data;
                                                pointsArray = new ImGearPoint[points];
                                            }
                                        }
                                    }

                                    graphicGraphicObjectSequenceMT =
                                        curmarkTree.Children.LookUp(GraphicDataTag);
                                    node = graphicGraphicObjectSequenceMT;
                                    if (null != node)
                                    {
                                        if (node is ImGearMetadataLeaf)
                                        {
                                            ImGearMetadataLeaf leaf = (ImGearMetadataLeaf)node;
                                            if (leaf.Data is Single[] && null != pointsArray)
                                            {
                                                float[] CompoundGraphicDataArray =
                                                    (float[])leaf.Data;
                                                // Reads no more points than both the declared count
                                                // and half the float array allow, so a short data
                                                // array leaves the trailing entries unset.
                                                int availablePoints = Math.Min(pointsArray.Length,
                                                    CompoundGraphicDataArray.Length / 2);
                                                for (int i = 0; i < availablePoints;
                                                    i += 1)// Either x or y 
                                                {
                                                    if( isPixelCoordinates || 
                                                        CompoundGraphicDataArray[i] > 1 ||
                                                        CompoundGraphicDataArray[i+1] > 1) //handle old relative coordinates
                                                    { 
                                                        // Point i takes x from element 2i and y from element
                                                        // 2i + 1; relative values are multiplied by the
                                                        // image width and height.
                                                        pointsArray[i].X = (int)CompoundGraphicDataArray[i * 2];
                                                        pointsArray[i].Y = (int)CompoundGraphicDataArray[(i * 2) + 1];
                                                    }
                                                    else
                                                    {
                                                        pointsArray[i].X = (int)(CompoundGraphicDataArray[i * 2] * dib.Width);
                                                        pointsArray[i].Y = (int)(CompoundGraphicDataArray[(i * 2) + 1] * dib.Height);
                                                    }
                                                }
                                            }
                                        }
                                    }


                                    ImGearARTMark mark = null;
                                    switch (markType)
                                    {
                                        case ImGearARTMarkType.CURVE:
                                            mark = new ImGearARTCurve(
                                                pointsArray,
                                                SAC.FindColor(groupName, shutterColors));
                                            break;
                                        // A LINE here gets IsClosed from hasFilledAttribute, not
                                        // from isClosed.
                                        case ImGearARTMarkType.LINE:
                                            mark = new ImGearARTPolyline(
                                                    pointsArray,
                                                    SAC.FindColor(groupName, shutterColors));
                                            ((ImGearARTPolyline)mark).IsClosed = hasFilledAttribute;
                                            break;
                                        case ImGearARTMarkType.POLYGON:
                                            mark = new ImGearARTPolygon(
                                                    pointsArray,
                                                    SAC.FindColor(groupName, shutterColors));
                                            break;
                                        case ImGearARTMarkType.POINT:
                                            {
                                                // Point size is a hundredth of the smaller image
                                                // side, at least 2, then halved. Example: 512 x 400
                                                // gives 4, halved to 2; 100 x 100 gives max(1, 2) =
                                                // 2, halved to 1.
                                                int pointSize = Math.Max(Math.Min(dib.Width, dib.Height) / 100, 2) / 2;
                                                mark = new ImGearARTPoint(
                                                        pointsArray[0],
                                                        SAC.FindColor(groupName, shutterColors), pointSize, 255);
                                            }
                                            break;
                                        case ImGearARTMarkType.ELLIPSE:
                                            // Starts as an empty rectangle; a point count other
                                            // than 2 or 4 leaves it empty.
                                            ImGearRectangle boundingRect = new ImGearRectangle(0, 0);
                                            if (pointsArray.Length == 2) //Radius with center
                                            {
                                                ImGearPoint center = pointsArray[0];
                                                ImGearPoint radius_point = pointsArray[1];
                                                // With two points, the second lies on the circle and
                                                // the radius is the truncated distance between them.
                                                // Example: center (10, 10) and (13, 14) give radius
                                                // 5, so Left 5, Right 15, Top 15 and Bottom 5.
                                                int Radius = (int)Math.Sqrt(((center.X - radius_point.X)
                                                    * (center.X - radius_point.X))
                                                    + ((center.Y - radius_point.Y) * (center.Y - radius_point.Y)));
                                                boundingRect.Right = center.X + Radius;
                                                boundingRect.Left = center.X - Radius;
                                                boundingRect.Top = center.Y + Radius;
                                                boundingRect.Bottom = center.Y - Radius;
                                            }

                                            if (pointsArray.Length == 4) //Four any points
                                            {
                                                ImGearPoint P1 = pointsArray[0];
                                                ImGearPoint P2 = pointsArray[1];
                                                ImGearPoint P3 = pointsArray[2];
                                                ImGearPoint P4 = pointsArray[3];

                                                // With four points, one pair must share x and the
                                                // other share y, in either order, as
                                                // FloatArrayFromRectangle writes them. The pair with
                                                // the shared coordinate fixes one axis, and half the
                                                // other pair's spread sets the other axis. Any other
                                                // layout leaves the rectangle empty.
                                                if (P1.X == P2.X && P3.Y == P4.Y)
                                                {
                                                    boundingRect.Right = P2.X + Math.Abs((P3.X - P4.X) / 2);
                                                    boundingRect.Left = P1.X - Math.Abs((P3.X - P4.X) / 2);
                                                    boundingRect.Top = P1.Y;
                                                    boundingRect.Bottom = P2.Y;
                                                }
                                                else if (P1.Y == P2.Y && P3.X == P4.X)
                                                {
                                                    boundingRect.Right = P2.X;
                                                    boundingRect.Left = P1.X;
                                                    boundingRect.Top = P1.Y + Math.Abs((P3.Y - P4.Y) / 2);
                                                    boundingRect.Bottom = P2.Y - Math.Abs((P3.Y - P4.Y) / 2);
                                                }
                                            }
                                            
                                            // A closed ellipse uses the two-argument constructor;
                                            // an open one also passes a solid pen of width 1.
                                            if (isClosed)
                                            {
                                                mark = new ImGearARTEllipse(boundingRect,
                                                    SAC.FindColor(groupName, shutterColors));
                                            }
                                            else
                                            {
                                                mark = new ImGearARTEllipse(boundingRect,
                                                    SAC.FindColor(groupName, shutterColors), ImGearARTPenStyle.SOLID, 1);
                                            }
                                            break;
                                    }

                                    if (null != mark)
                                    {
                                        int nMarkID = artPage.AddMark(mark, ImGearARTCoordinatesType.DEVICE_COORD, groupName);
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return artPage;
        }

        #endregion
     
        #region Save Metadata Routines
        /// <summary>
        /// Common method for saving Presentation State files.
        /// </summary>
        /// <param name="stream">Output stream</param>
        /// <param name="metadata">Metadata set produced by PreparePresStateMetadata method.</param>
        public static void SavePresState(Stream stream, ImGearMetadataHead metadata)
        {
            // Only FileNotFoundException is converted into a parameter error; other exceptions
            // pass through.
            try
            {
                SavePresStateNoThrow(stream, metadata);
            }
            catch (System.IO.FileNotFoundException ex)
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Input file name: " + ex.FileName + ".");
            }
        }

        private static void SavePresStateNoThrow(Stream stream, ImGearMetadataHead metadata)
        {
            // Wraps the metadata in a page with no pixels and saves it as DICOM, so the file
            // carries only metadata. The page receives a clone of the tree rather than the
            // caller's own object.
            int width = 0; 
            int height = 0;
            ImGearColorSpace cs = new ImGearColorSpace(ImGearColorSpaceIDs.NONE);
            ImGearRasterPage outputPage = new ImGearRasterPage(width, height, cs, new int[] { 0 }, false);
            // metadata.Child must be a tree for this cast to succeed.
            ImGearMetadataTree tree = (ImGearMetadataTree)metadata.Child.Clone();
            outputPage.Metadata.Child = tree;
            ImGearFileFormats.SavePage(outputPage, stream, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.DICOM);
        }



        /// <summary>
        /// <para><b>Supported Imaging Technologies</b></para>
        /// <para>Desktop (XP or .NET)</para>
        /// <para>
        /// Returns metadata tree for Presentation State file.
        /// </para>
        /// </summary>
        /// <param name="page">Page to store overlay information. 
        /// Must not be null for saving visible Widow / Level, PseudoColor or negative ShowImage.</param>
        /// <param name="pageDisplay">Page display to save overlays and layout information. 
        /// Must not be null for saving visible Widow / Level, PseudoColor or negative ShowImage.</param>
        /// <param name="userMetadata">Metadata for recording. May be passed null if there is nothing to add.</param>
        /// <param name="options">Options for Presentation State files saving/reading.
        /// Not supported yet, please send null .</param>
        /// <remarks>
        /// <para>There are some reasons, when ImGearDICOM.SavePresState cannot be called directly:</para>
        /// <para>1. If you need to add other information to file, e.g. common data elements at SR.</para>
        /// <para>2. If you need to save multiple displays in one PR.</para>
        /// <para>Use class ImGearMetadataDictionaryValues for names and constants for MetaData fields.
        /// e.g according to ACR-NEMA you want to set Modality Worklist attribute Scheduled Procedure Step Start Date (0040,0002)
        /// You can fill the metadata head with following line of code.
        /// <code>
        ///     head.Child = new ImGearMetadataTree(ImGearMetadataFormats.ACRNEMA, 1);
        ///     head[ImGearMetadataDictionaryValues.ACRNEMA.ScheduledProcedureStepStartDate] = DateTime.Now.ToString("yyyymmdd");
        /// </code></para>
        /// </remarks>
        /// <returns>DICOM PR format metadata head. The head contains attributes, specific to PR Files.</returns>
        public static ImGearMetadataHead PreparePresStateMetadata(ImGearRasterPage page, IImGearPageDisplay pageDisplay,
            ImGearMetadataHead userMetadata, ImGearPresStateOptions options)
        {
            ImGearMetadataHead result;
            try
            {
                ImGearPageDisplay pageDispl = null;
                // Displays whose internal object is not an ImGearPageDisplay yield null.
                if (pageDisplay.InternalUseOnly() is ImGearPageDisplay)
                {
                    pageDispl = (ImGearPageDisplay)pageDisplay.InternalUseOnly();                    
                }
                else
                    return null;
                result = PreparePresStateMetadataNoThrow(page, pageDispl, userMetadata, options);
            }
            catch (System.IO.FileNotFoundException ex)
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Input file name: " + ex.FileName + ".");
                result = null;
            }

            return result;
        }

        /// <summary>
        /// Starts from a clone of the user's DICOM tree, or a fresh root tree when none is given or
        /// it has another format. It then writes layout, orientation, display settings and
        /// annotations into the image-data subtree and sorts that subtree's children.
        /// </summary>
        private static ImGearMetadataHead PreparePresStateMetadataNoThrow(ImGearRasterPage page, ImGearPageDisplay pageDisplay,
            ImGearMetadataHead userMetadata, ImGearPresStateOptions options)
        {
            ImGearMetadataHead result = new ImGearMetadataHead(ImGearMetadataFormats.DICOM);

            ImGearMetadataTree tree;

            // User metadata in another format is dropped rather than merged.
            if (userMetadata != null)
            {
                if (userMetadata.Child.Format == ImGearMetadataFormats.DICOM)
                {
                    tree = (ImGearMetadataTree)userMetadata.Child.Clone();
                }
                else
                {
                    tree = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, RootTreeTag);
                }
            }
            else
            {
                tree = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, RootTreeTag);
            }

            result.Child = tree;

            ImGearMetadataNode innerTree = tree.Children.LookUp(ImageDataTreeTag);
            if (null == innerTree || (!(innerTree is ImGearMetadataTree)))
            {
                innerTree = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, ImageDataTreeTag);
                tree.Children.Add(innerTree);
            }

            ImGearMetadataNode node = innerTree;

            // Look for layout - metadata must be complete, so no test for null pointer

            int[] data = new int[2];

            // FindMedadataNode creates any missing sequence, item or corner node, so the corner
            // leaf exists after this call.
            ImGearMetadataNode getW_LNode = 
                FindMedadataNode(
                    (node as ImGearMetadataTree).Children, 
                    new Enum[] {
                        ImGearDICOMTagsIDs.DisplayedAreaSelectionSequence,
                        ImGearDICOMTagsIDs.Item, // (not a real tag, used for sequence element ) ,
                        ImGearDICOMTagsIDs.DisplayedAreaTopLeftHandCorner
                    },
                    new int[2]
                );

            ImGearMetadataLeaf getW_LLeaf = getW_LNode as ImGearMetadataLeaf;

            // The corners are written through the arrays returned by Data and no setter is called
            // afterwards, so the tree changes only if Data hands back the stored array; the value
            // must be an int[] of at least two entries.
            data = getW_LLeaf.Data as int[];

            getW_LNode = 
                FindMedadataNode(
                    (node as ImGearMetadataTree).Children, 
                    new Enum[] {
                        ImGearDICOMTagsIDs.DisplayedAreaSelectionSequence,
                        ImGearDICOMTagsIDs.Item, // (not a real tag, used for sequence element ) ,
                        ImGearDICOMTagsIDs.DisplayedAreaBottomRightHandCorner
                    },
                    new int[] { 0,0 }
                );

            int[] data1 = (getW_LNode as ImGearMetadataLeaf).Data as int[];
            data[0] = pageDisplay.Layout.ImageRect.Left;
            data[1] = pageDisplay.Layout.ImageRect.Top;

            data1[0] = pageDisplay.Layout.ImageRect.Right;
            data1[1] = pageDisplay.Layout.ImageRect.Bottom;

            // Write Orientation - metadata must be complete, so no test for null pointer
            ImGearDICOM.SetupImageOrientation(pageDisplay, (node as ImGearMetadataTree).Children);

            // Write Displaysetting & Displayinformation
            if (null != page.DICOMDisplaySettings)
            {
                (page.DICOMDisplaySettings as ImGearDICOMDisplaySettings).Write(
                    node as ImGearMetadataTree);
            }

            // Annotations are written only when the display has an ART page. The layer array gets
            // one entry per group, named after it and numbered from 1.
            if (null != pageDisplay.ARTPage)
            {                
                ImGearARTPage artPage = (ImGearARTPage)pageDisplay.ARTPage;
                SAC[] shutterColors = null;

                shutterColors = new SAC[artPage.Groups.Count];
                for (int i = 0; i < artPage.Groups.Count; i++)
                {
                    shutterColors[i] = new SAC();
                    shutterColors[i].name = artPage.Groups[i].Name;
                    shutterColors[i].number = i + 1;
                }                

                // Marks are written first because CreatePrMarksFromArtPage attaches the layer
                // colors that CreatePrShutterInformationFromArtPage then writes.
                CreatePrMarksFromArtPage(
                    page,
                    artPage,
                    node as ImGearMetadataTree,
                    shutterColors);

                CreatePrShutterInformationFromArtPage(
                    shutterColors,
                    node as ImGearMetadataTree);
            }

            ((node as ImGearMetadataTree).Children).Sort();
            return result;
        }



        /// <summary>
        /// Saves shutter information contained in given sac.
        /// </summary>
        /// <param name="shutter_colors"></param>
        /// <param name="monochromeTree"></param>
        internal static void CreatePrShutterInformationFromArtPage(SAC[] shutter_colors, ImGearMetadataTree monochromeTree)
        {
            // Builds one item per layer with its name, order and color, then replaces any existing
            // layer sequence in the subtree with the new one.
            if (shutter_colors == null)
            {
                return;
            }

            ImGearMetadataTree shutterInformation = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, GraphicLayerSequenceTag);

            foreach (SAC color in shutter_colors)
            {
                ImGearMetadataTree shutterColor = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, ItemTag);

                int ser = (int)shutterColor.Children.Add(
                    new ImGearMetadataLeaf(
                        ImGearMetadataFormats.DICOM,
                        GraphicLayerTag, 
                        color.name, 
                        ImGearDICOMValueRepresentations.CodeString, 
                        false));

                ser = (int)shutterColor.Children.Add(
                    new ImGearMetadataLeaf(
                        ImGearMetadataFormats.DICOM, 
                        GraphicLayerOrderTag, 
                        color.number, 
                        ImGearDICOMValueRepresentations.IntegerString, 
                        false));

                // A layer with no attached color is written as ImGearRGBQuad(255), and that value
                // is also stored back into its SAC entry.
                if (null == color.color)
                {
                    color.color = new ImGearRGBQuad(255);
                }
                // Equal channels are written as one grayscale value, anything else as three RGB
                // values. Each 8-bit channel c is stretched to 16 bits as (c << 8) + c; for
                // example 0x40 becomes 0x4040 and 255 becomes 0xFFFF.
                if (color.color.Red == color.color.Green && color.color.Red == color.color.Blue)
                {
                    ushort value = (ushort)(color.color.Red << 8);
                    value += color.color.Red;
                    int index = shutterColor.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.DICOM, 
                            GraphicLayerGrayscaleValueTag, 
                            value, 
                            ImGearDICOMValueRepresentations.UnsignedShort,
                            false));
                }
                else
                {
                    ushort[] values = new ushort[3];
                    values[0] = (ushort)(color.color.Red << 8);
                    values[0] += color.color.Red;
                    values[1] = (ushort)(color.color.Green << 8);
                    values[1] += color.color.Green;
                    values[2] = (ushort)(color.color.Blue << 8);
                    values[2] += color.color.Blue;
                    int index = shutterColor.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.DICOM, 
                            GraphicLayerRGBValueTag, 
                            values, 
                            ImGearDICOMValueRepresentations.UnsignedShort,
                            false));
                }

                ser = shutterInformation.Children.Add(shutterColor);
            }

            // Removing first keeps a single layer sequence when the subtree already had one, for
            // example from cloned user metadata.
            monochromeTree.Children.Remove(GraphicLayerSequenceTag);
            int serx = monochromeTree.Children.Add(shutterInformation);
        }


        #region Translate rectangles, callouts etc. to PR file notation

        /// <summary>
        /// Constructs a 2 element array with a point
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <returns></returns>
        internal static float[] FloatArrayFromPoint(int x, int y)
        {
            // Stores x then y as floats, the pair layout used for anchor points and point data.
            return new float[2] { x, y};
        }

        /// <summary>
        /// Converts points to PR float array
        /// </summary>
        /// <param name="points"></param>
        /// <returns></returns>
        internal static float[] FloatArrayFromPoints(ImGearPoint[] points)
        {
            // Interleaves the points as x0, y0, x1, y1 and so on; the point count written
            // alongside is half the array length.
            float[] result = new float[points.Length * 2];
            for (int i = 0; i < points.Length; i++)
            {
                result[i * 2] = points[i].X;
                result[i * 2 + 1] = points[i].Y;
            }
            return result;
        }

        internal static float[] FloatArrayFromRectangle(ImGearRectangle rect)
        {
            // Create virtual rectangle for x's left bottom, right bottom, left top and right top
            float[] tr = new float[8];
            // Encodes the rectangle as four points, (Left, midY), (Right, midY), (midX, Top) and
            // (midX, Bottom), which ReadPrOverlayGroups accepts as its four-point ellipse layout.
            // Half sizes are truncated integers. Example: Left 0, Top 0, Right 20, Bottom 10 gives
            // (0, 5), (20, 5), (10, 0) and (10, 10).
            int delW = Math.Abs(rect.Left - rect.Right) / 2;
            int delH = Math.Abs(rect.Top - rect.Bottom) / 2;

            tr[0] = rect.Left;
            tr[2] = rect.Right;

            // Measuring from Bottom toward Top, whichever is larger, makes midY the midpoint in
            // either orientation; midX is found the same way from Right toward Left.
            if ((rect.Top - rect.Bottom) > 0)
            {
                tr[3] = tr[1] = rect.Bottom + delH;
            }
            else
            {
                tr[3] = tr[1] = rect.Bottom - delH;
            }

            tr[4] = rect.Left;

            if ((rect.Right - rect.Left) > 0)
            {
                tr[6] = tr[4] = rect.Right - delW;
            }
            else
            {
                tr[6] = tr[4] = rect.Right + delW;
            }

            tr[5] = rect.Top;
            tr[7] = rect.Bottom;

            return tr;
        }

        /// <summary>
        /// Determines, which color will be used to paint a shape - color or border.
        /// </summary>
        /// <param name="color"></param>
        /// <param name="border"></param>
        /// <returns></returns>
        internal static IImGearRGBQuad GetColorFromARTColorOrBorder(
            IImGearRGBQuad color, ImGearARTBorder border)
        {
            // Prefers the fill color and falls back to the border color; the result is null when
            // the fill color is null and there is no border.
            IImGearRGBQuad result = null;
            if (null != color)
            {
                result = color;
            }
            else if (null != border)
            {
                result = border.Color;
            }

            return result;
        }

        /// <summary>
        /// Based on given color (if it is null returns false, else true)
        /// creates "Y" or "N".
        /// </summary>
        /// <param name="color"></param>
        /// <returns></returns>
        internal static string GetFilledStringFromGivenColor(IImGearRGBQuad color)
        {
            // A null fill color means the shape is written as unfilled.
            if (null != color)
            {
                return "Y";
            }
            return "N";
        }

        /// <summary>
        /// Translates mark text bounding box to real resolution
        /// </summary>
        /// <param name="page"></param>
        /// <param name="bounds"></param>
        /// <param name="text"></param>
        /// <param name="textLength"></param>
        /// <param name="data"></param>
        internal static void TranslateMarksBoundingBox(ImGearRasterPage page, 
            IImGearRectangle bounds, String text, float textLength, float[] data)
        {
            // Recomputes one coordinate of the bottom-right array from the text extent: textLength
            // times imageWidth (which holds the line count) times FontScale, divided by dpmm, plus
            // 0.5. The extent is added to or subtracted from Left or Top depending on the corner
            // order, using the same sections as the load path.
            int imageWidth = GetStringStrokesFromUnformatted(text);

            // Both start at FontResolution and keep it when the page has no image resolution.
            int dpmm = (int)FontResolution; // dots per mm
            int dpi = (int)FontResolution; // dots per inch
            IImGearResolution imageResolution = null;

            if (null != page.DIB)
            {
                if (null != page.DIB.ImageResolution)
                {
                    // Converted on a new resolution object, so the page's own resolution keeps its
                    // units.
                    ImGearResolution imr = (ImGearResolution)page.DIB.ImageResolution;
                    ImGearResolution converted = new ImGearResolution(
                        imr.XNumerator, 
                        imr.XDenominator, 
                        imr.YNumerator,
                        imr.YDenominator, 
                        imr.Units);

                    converted.ConvertUnits(ImGearResolutionUnits.INCHES);
                    imageResolution = converted;
                }
            }

            // Left > Right with Top < Bottom: x becomes Left minus the extent, and y keeps the
            // mark's Bottom. Example: Left 200 with an extent of 2.5 gives 0.5 + 200 - 2.5 = 198.
            if (bounds.Left > bounds.Right && bounds.Top < bounds.Bottom)  // First Section
            {
                if (imageResolution != null)
                {
                    dpi = (int)((double)imageResolution.XNumerator / (double)imageResolution.XDenominator + 0.5);
                    dpmm = dpi == 0 ? (int)FontResolution : (int)(0.0254 * dpi + 0.5);  // DPI to DPMM translation
                }
                data[0] = (float)(0.5 + bounds.Left - textLength * imageWidth * FontScale / dpmm);
            }
            else if (bounds.Left > bounds.Right && bounds.Top > bounds.Bottom) // Second Section (2)
            {
                if (imageResolution != null)
                {
                    // Both reversed: y becomes Top minus the extent, using the vertical
                    // resolution.
                    dpi = (int)((double)imageResolution.YNumerator / (double)imageResolution.YDenominator + 0.5);
                    dpmm = dpi == 0 ? (int)FontResolution : (int)(0.0254 * dpi + 0.5);  // DPI to DPMM translation
                }
                data[1] = (float)(0.5 + bounds.Top - textLength * imageWidth * FontScale / dpmm);
            }
            else if (bounds.Left < bounds.Right && bounds.Top > bounds.Bottom)// Third Section (3)
            {
                if (imageResolution != null)
                {
                    // Left < Right with Top > Bottom: x becomes Left plus the extent, using the
                    // horizontal resolution.
                    dpi = (int)((double)imageResolution.XNumerator / (double)imageResolution.XDenominator + 0.5);
                    dpmm = dpi == 0 ? (int)FontResolution : (int)(0.0254 * dpi + 0.5);  // DPI to DPMM translation
                }
                data[0] = (float)(0.5 + bounds.Left + textLength * imageWidth * FontScale / dpmm);
            }
            else // Fourth Section (4) and unknown are treated as default
            {
                if (imageResolution != null)
                {
                    // Normal corner order and equal coordinates: y becomes Top plus the extent.
                    dpi = (int)((double)imageResolution.YNumerator / (double)imageResolution.YDenominator + 0.5);
                    dpmm = dpi == 0 ? (int)FontResolution : (int)(0.0254 * dpi + 0.5);  // DPI to DPMM translation
                }
                data[1] = (float)(0.5 + bounds.Top + textLength * imageWidth * FontScale / dpmm);
            }
        }

        /// <summary>
        /// Counts number of lines in annotation text
        /// </summary>
        /// <param name="unformatted"></param>
        /// <returns></returns>
        internal static int GetStringStrokesFromUnformatted(string unformatted)
        {
            // Now let's count how many char strokes our annotation occupies
            // To do it, find within string special characters like 
            // CR, NL and divide font size depending on that information
            int strNum = 1;
            // Counts lines as one plus each LF and each CR not followed by LF, so a CRLF pair
            // counts once and a CR at the very end is not counted. Example: "a\r\nb\rc" gives 3,
            // and an empty string gives 1.
            for (int strCount = 0; strCount < unformatted.Length; strCount++)
            {
                switch (unformatted[strCount])
                {
                    case '\n':
                        strNum++; break;
                    case '\r':
                        if (strCount + 1 < unformatted.Length)
                        {
                            if (unformatted[strCount + 1] != '\n')
                            {
                                strNum++; break;
                            }
                        }
                        break;
                }
            }

            return strNum;
        }

        #endregion

        /// <summary>
        /// Creates graphic annotation metadata tags from the marks of the given annotation page.
        /// </summary>
        /// <param name="page"></param>
        /// <param name="artPage"></param>
        /// <param name="monoTree"></param>
        /// <param name="shutterColors"></param>
        internal static void CreatePrMarksFromArtPage(ImGearRasterPage page, 
            ImGearARTPage artPage, 
            ImGearMetadataTree monoTree,
            SAC[] shutterColors)
        {
            // Builds the graphic annotation sequence with one item per ART group, holding its
            // layer name plus text and graphic object sequences that are added only when
            // non-empty. Mark colors are attached to the matching layer entries as a side effect.
            if (null == shutterColors)
            {
                return;
            }

            ImGearMetadataTree tagTree = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, GraphicAnnotationSequenceTag);

            foreach (ImGearARTGroup artGroup in artPage.Groups)
            {
                #region Common group
                ImGearMetadataTree groupTree = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, ItemTag);
                int ser = groupTree.Children.Add(
                    new ImGearMetadataLeaf(ImGearMetadataFormats.DICOM, GraphicLayerTag, artGroup.Name, ImGearDICOMValueRepresentations.CodeString, false));
                ImGearMetadataTree oneGroup = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, TextObjectSequenceTag);
                ImGearMetadataTree groupGraphics = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, GraphicObjectSequenceTag);
                #endregion

                for (int markCount = 0; markCount < artGroup.Count; markCount++) // read data from given ART file
                {
                    bool isTextAnnotation = false;
                    IImGearRGBQuad exportedColor = null;
                    IImGearRectangle textBounds = null;
                    float[] pointsArr = null;
                    float[] boundingBoxTopLeft = null;
                    float[] boundingBoxBottomRight = null;
                    float cpl = 0f;
                    String stringType = "";
                    String filledString = null;
                    String currentText = "";
                    String anchorVisibility = null;

                    // Each case collects points, color, type string and fill flag. Unsupported
                    // mark types skip to the next mark, so they neither appear in the output nor
                    // affect layer colors.
                    switch (artGroup[markCount].Type)
                    {
                        case ImGearARTMarkType.LINE:
                            {
                                ImGearARTPolyline line = (ImGearARTPolyline)artGroup[markCount];
                                pointsArr = FloatArrayFromPoints(line.Points);
                                exportedColor = line.Color;
                                stringType = "POLYLINE";
                                // A closed polyline gets fill "N"; an open one gets no fill
                                // element at all.
                                if (line.IsClosed)
                                {
                                    filledString = "N";
                                }
                            }
                            break;
                        case ImGearARTMarkType.FILLED_POLYGON:
                            {
                                ImGearARTFilledPolygon polygon = (ImGearARTFilledPolygon)artGroup[markCount];
                                pointsArr = FloatArrayFromPoints(polygon.Points);
                                exportedColor = polygon.FillColor;
                                stringType = "POLYLINE";
                                // Filled polygons are written as POLYLINE with fill "Y".
                                filledString = "Y";
                            }
                            break;
                        case ImGearARTMarkType.POLYGON:
                            {
                                ImGearARTPolygon polygon = (ImGearARTPolygon)artGroup[markCount];
                                pointsArr = FloatArrayFromPoints(polygon.Points);
                                // Color comes from the fill, else from the border; the fill flag
                                // is "Y" only when a fill color exists.
                                exportedColor = GetColorFromARTColorOrBorder(polygon.FillColor, polygon.Border);
                                stringType = "POLYLINE";
                                filledString = GetFilledStringFromGivenColor(polygon.FillColor);
                            }
                            break;
                        case ImGearARTMarkType.POINT:
                            {
                                ImGearARTPoint point = (ImGearARTPoint)artGroup[markCount];
                                pointsArr = FloatArrayFromPoint(point.X, point.Y);
                                exportedColor = point.Color;
                                stringType = "POINT";
                            }
                            break;
                        case ImGearARTMarkType.CURVE:
                            {
                                ImGearARTCurve curve = (ImGearARTCurve)artGroup[markCount];
                                pointsArr = FloatArrayFromPoints(curve.Points);
                                exportedColor = curve.Color;
                                stringType = "INTERPOLATED";
                                filledString = "N";
                            }
                            break;
                        case ImGearARTMarkType.ELLIPSE:
                            {
                                ImGearARTEllipse ellipse = (ImGearARTEllipse)artGroup[markCount];
                                // Ellipses are stored using the four-point rectangle encoding.
                                pointsArr = FloatArrayFromRectangle(ellipse.Bounds);
                                exportedColor = GetColorFromARTColorOrBorder(ellipse.FillColor, ellipse.Border);
                                stringType = "ELLIPSE";
                                filledString = GetFilledStringFromGivenColor(ellipse.FillColor);
                            }
                            break;
                        case ImGearARTMarkType.FILLED_ELLIPSE:
                            {
                                ImGearARTFilledEllipse ellipse = (ImGearARTFilledEllipse)artGroup[markCount];
                                pointsArr = FloatArrayFromRectangle(ellipse.Bounds);
                                exportedColor = ellipse.FillColor;
                                stringType = "ELLIPSE";
                                filledString = "Y";
                            }
                            break;
                        case ImGearARTMarkType.HOLLOW_ELLIPSE:
                            {
                                ImGearARTHollowEllipse ellipse = (ImGearARTHollowEllipse)artGroup[markCount];
                                pointsArr = FloatArrayFromRectangle(ellipse.Bounds);
                                exportedColor = ellipse.BorderColor;
                                stringType = "ELLIPSE";
                                filledString = "N";
                            }
                            break;
                        case ImGearARTMarkType.TEXT:
                            {
                                ImGearARTText text = (ImGearARTText)artGroup[markCount];
                                isTextAnnotation = true;
                                currentText = text.Text;
                                textBounds = (IImGearRectangle)text.Bounds;
                                // cpl from ARTFontMetrics.CalculateCPL is later passed, as an
                                // absolute value, as the text length to TranslateMarksBoundingBox.
                                cpl = ARTFontMetrics.CalculateCPL(text.FontName, text.FontSize, FontResolution, FontScale);
                                // Corners come straight from the mark bounds in pixels, which is
                                // why the units below are written as "P".
                                boundingBoxTopLeft = new float[] { text.Bounds.Left, text.Bounds.Top };
                                boundingBoxBottomRight = new float[] { text.Bounds.Right, text.Bounds.Bottom };
                                if (null != text.Callout)
                                {
                                    pointsArr = new float[] { text.Callout.X, text.Callout.Y };
                                    // Visibility follows the mark's Visible flag and is written
                                    // only when a callout exists.
                                    anchorVisibility = text.Visible ? "Y" : "N";
                                }
                            }
                            break;
                        case ImGearARTMarkType.TYPED_TEXT:
                            {
                                ImGearARTTypedText text = (ImGearARTTypedText)artGroup[markCount];
                                isTextAnnotation = true;
                                currentText = text.Text;
                                textBounds = (IImGearRectangle)text.Bounds;
                                cpl = ARTFontMetrics.CalculateCPL(text.FontName, text.FontSize, FontResolution, FontScale);
                                boundingBoxTopLeft = new float[] { text.Bounds.Left, text.Bounds.Top };
                                boundingBoxBottomRight = new float[] { text.Bounds.Right, text.Bounds.Bottom };
                            }
                            // Typed text has no callout, so neither an anchor point nor its
                            // visibility is written.
                            break;
                        case ImGearARTMarkType.CALLOUT:
                            {
                                ImGearARTTextCallout text = (ImGearARTTextCallout)artGroup[markCount];
                                isTextAnnotation = true;
                                currentText = text.Text;
                                textBounds = (IImGearRectangle)text.Bounds;
                                cpl = ARTFontMetrics.CalculateCPL(text.FontName, text.FontSize, FontResolution, FontScale);
                                boundingBoxTopLeft = new float[] { text.Bounds.Left, text.Bounds.Top };
                                boundingBoxBottomRight = new float[] { text.Bounds.Right, text.Bounds.Bottom };
                                if (null != text.Callout)
                                {
                                    pointsArr = new float[] { text.Callout.X, text.Callout.Y };
                                    anchorVisibility = text.Visible ? "Y" : "N";
                                }
                            }
                            break;
                        default:
                            continue;
                    }

                    // Called for every exported mark, but only the first non-null color per layer
                    // name is kept.
                    SAC.AttachColor(artGroup.Name, shutterColors, exportedColor);

                    if (isTextAnnotation)
                    {
                        ImGearMetadataTree textTree = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, ItemTag);

                        // Text items always declare pixel units for the bounding box, and pixel
                        // units for the anchor when one exists.
                        textTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                BoundingBoxAnnotationUnitsTag, 
                                "P", 
                                ImGearDICOMValueRepresentations.CodeString, 
                                false));

                        if (null != pointsArr)
                        {
                            textTree.Children.Add(
                                new ImGearMetadataLeaf(
                                    ImGearMetadataFormats.DICOM,
                                    AnchorPointAnnotationUnitsTag, 
                                    "P", 
                                    ImGearDICOMValueRepresentations.CodeString, 
                                    false));
                        }

                        textTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                UnformattedTextValueTag, 
                                currentText, 
                                ImGearDICOMValueRepresentations.ShortText, 
                                false));

                        if (null != boundingBoxTopLeft)
                        {
                            ser = textTree.Children.Add(
                                new ImGearMetadataLeaf(
                                    ImGearMetadataFormats.DICOM,
                                    BoundingBoxTopLeftHandCornerTag, 
                                    boundingBoxTopLeft, 
                                    ImGearDICOMValueRepresentations.FloatingPointSingle, 
                                    false));
                        }

                        if (null != boundingBoxBottomRight)
                        {
                            // The bottom-right array is adjusted before it is stored, so one of
                            // its coordinates reflects the measured text extent rather than the
                            // mark bounds.
                            TranslateMarksBoundingBox(page, textBounds, currentText, Math.Abs(cpl), boundingBoxBottomRight);
                            ser = textTree.Children.Add(
                                new ImGearMetadataLeaf(
                                    ImGearMetadataFormats.DICOM,
                                    BoundingBoxBottomRightHandCornerTag, 
                                    boundingBoxBottomRight, 
                                    ImGearDICOMValueRepresentations.FloatingPointSingle, 
                                    false));
                        }

                        // Horizontal justification is always written as "N".
                        ser = textTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                BoundingBoxTextHorizontalJustificationTag, 
                                "N", 
                                ImGearDICOMValueRepresentations.CodeString, 
                                false));

                        if (null != pointsArr)
                        {
                            //store callout value
                            ser = textTree.Children.Add(
                                new ImGearMetadataLeaf(
                                    ImGearMetadataFormats.DICOM,
                                    AnchorPointTag, 
                                    pointsArr, 
                                    ImGearDICOMValueRepresentations.FloatingPointSingle, 
                                    false));
                        }

                        if (null != anchorVisibility)
                        {
                            ser = textTree.Children.Add(
                                new ImGearMetadataLeaf(
                                    ImGearMetadataFormats.DICOM,
                                    AnchorPointVisibilityTag, 
                                    anchorVisibility, 
                                    ImGearDICOMValueRepresentations.CodeString, 
                                    false));
                        }

                        ser = oneGroup.Children.Add(textTree);
                    }
                    else
                    {
                        // Common Graphic
                        ImGearMetadataTree graphicTree = new ImGearMetadataTree(ImGearMetadataFormats.DICOM, ItemTag);

                        ser = graphicTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                GraphicAnnotationUnitsTag, 
                                "P", 
                                ImGearDICOMValueRepresentations.CodeString, 
                                false));

                        // Dimensions are fixed at 2, matching the x/y pairs in the graphic data.
                        ser = graphicTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                GraphicDimensionsTag, 
                                2, 
                                ImGearDICOMValueRepresentations.UnsignedShort, 
                                false));

                        // Point count is half the float array; every non-text case above sets
                        // pointsArr, so it is not null here.
                        ser = graphicTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                NumberOfGraphicPointsTag, 
                                pointsArr.Length / 2, 
                                ImGearDICOMValueRepresentations.UnsignedShort, 
                                false));

                        ser = graphicTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                GraphicDataTag, 
                                pointsArr, 
                                ImGearDICOMValueRepresentations.FloatingPointSingle, 
                                false));

                        graphicTree.Children.Add(
                            new ImGearMetadataLeaf(
                                ImGearMetadataFormats.DICOM,
                                GraphicTypeTag, 
                                stringType, 
                                ImGearDICOMValueRepresentations.CodeString, 
                                false));

                        if (null != filledString)
                        {
                            ser = graphicTree.Children.Add(
                                new ImGearMetadataLeaf(
                                    ImGearMetadataFormats.DICOM,
                                    GraphicFilledTag, 
                                    filledString, 
                                    ImGearDICOMValueRepresentations.CodeString, 
                                    false));
                        }

                        ser = groupGraphics.Children.Add(graphicTree);
                    }
                }

                // Empty sequences are left out, but the group item is always added, so a group
                // without exportable marks still records its layer name.
                if (oneGroup.Children.Count > 0)
                {
                    groupTree.Children.Add(oneGroup);
                }
                if (groupGraphics.Children.Count > 0)
                {
                    groupTree.Children.Add(groupGraphics);
                }

                tagTree.Children.Add(groupTree);
            }
            monoTree.Children.Add(tagTree);
        }

        #endregion

        #region Create LUTs
        /// <summary>
        /// Fills the lookup table with the "Oil Film" scheme.
        /// </summary>
        /// <param name="lut">This parameter is used to return result LUT.</param>
        private static void SetOilFilmLut(ImGearRGBLUT lut)
        {
            // Blue rises linearly; red rises by 2 per step up to index 127, then falls back by 2
            // per step; green zigzags over three 85-wide segments with slope 3. Example: index 100
            // gives red 200, green 255 - 15 * 3 = 210 and blue 100.
            for (int i = 0; i < 256; i++)
            {
                lut.BlueLUT[i] = (byte)(i);
                if (i < 128)
                {
                    lut.RedLUT[i] = (byte)(i * 2);
                }
                else
                {
                    lut.RedLUT[i] = (byte)(255 - (i - 128) * 2);
                }
            }
            for (int i = 0; i < 85; i++)
            {
                lut.GreenLUT[i] = (byte)(i * 3);
            }
            for (int i = 85; i < 170; i++)
            {
                lut.GreenLUT[i] = (byte)(255 - (i - 85) * 3);
            }
            for (int i = 170; i < 256; i++)
            {
                lut.GreenLUT[i] = (byte)((i - 170) * 3);
            }
        }

        /// <summary>
        /// Fills the lookup table with the "Dark Blue to Bright Red" scheme.
        /// </summary>
        /// <param name="lut">This parameter is used to return result LUT.</param>
        private static void SetRedBlueLut(ImGearRGBLUT lut)
        {
            // Red rises linearly, blue uses the same rise-and-fall shape the oil film uses for
            // red, and green is half of blue. Example: index 64 gives red 64, blue 128 and green
            // 64.
            for (int i = 0; i < 256; i++)
            {
                lut.RedLUT[i] = (byte)(i);
                if (i < 128)
                {
                    lut.BlueLUT[i] = (byte)(i * 2);
                }
                else
                {
                    lut.BlueLUT[i] = (byte)(255 - (i - 128) * 2);
                }
                lut.GreenLUT[i] = (byte)(lut.BlueLUT[i] / 2);
            }
        }

        /// <summary>
        /// Fills the lookup table with the "Green to Red" scheme.
        /// </summary>
        /// <param name="lut">This parameter is used to return result LUT.</param>
        private static void SetGreenRedLut(ImGearRGBLUT lut)
        {

            // Red rises with the index; green falls with it but the 0xF0 mask rounds it down to a
            // multiple of 16; blue is half the index. Example: index 100 gives red 100, green 155
            // & 0xF0 = 144 and blue 50.
            for (int i = 0; i < 256; i++)
            {
                lut.RedLUT[i] = (byte)(i);

                lut.GreenLUT[i] = (byte)((255 - i) & 0xF0);

                lut.BlueLUT[i] = (byte)(i / 2);
            }
        }
        /// <summary>
        /// Fills the lookup table with the "Red-Green-Blue" scheme.
        /// </summary>
        /// <param name="lut">This parameter is used to return result LUT.</param>
        private static void SetRGBLut(ImGearRGBLUT lut)
        {
            // Each table has 26 entries, indexed below from the reversed LUT index.
            byte[] r = new byte[]{
                                  60,79,80,81,82,82,81,78,73,87,103,118,138,172,198,217, 
                                  236,254,255,255,255, 255, 255, 255, 255,255            
                              };
            byte[] g = new byte[]{
                                  90,101,106,112,131,149,169,185,208,225,240,254,255,255,255,254,
                                  238,220,201,181,161,141,119,96,78,75
                              };
            byte[] b = new byte[]{
                                  255,253,255,255,255,255,246,231,199,165,135,115,112,109,106,105,
                                  101,106,100,97,94,89,84,82,78,75
                              };
            // Index i uses entry (255 - i) / 10, so index 255 takes entry 0, index 0 takes entry
            // 25, and each entry covers up to ten consecutive indices.
            for (int i = 0; i < 256; i++)
            {
                lut.RedLUT[i] = r[(255 - i) / 10];
                lut.GreenLUT[i] = g[(255 - i) / 10];
                lut.BlueLUT[i] = b[(255 - i) / 10];
            }


        }

        /// <summary>
        /// Fills the lookup table with the "Thermal" scheme.
        /// </summary>
        /// <param name="lut">This parameter is used to return result LUT.</param>
        private static void SetThermalLut(ImGearRGBLUT lut)
        {
            byte[] R = new byte[]{
                0, 53, 101, 157, 186, 198, 227, 230, 238, 243, 244, 248, 251, 251, 251, 255
                       };
            byte[] G = new byte[]{
                0, 0, 3, 5, 1, 5, 4, 9, 22, 44, 73, 116, 176, 200, 235, 255
                       };
            byte[] B = new byte[]{
                0, 1, 3, 5, 8, 1, 6, 8, 7, 5, 7, 6, 6, 6, 6, 10
                 };
            // Interpolates 15 segments between 16 control values, writing 16 values per segment
            // plus one repeat of the last, 17 in all, for indices 0 to 254; entry 255 is then set
            // to the final control value. With y up to 15 and a step of a fifteenth, each
            // segment's 16th value reaches the next control value up to truncation.
            int k, y;
            int index = k = 0;
            for (; k < 15; k++)
            {
                double stepR = (R[k + 1] - R[k]) / 15.0;
                double stepG = (G[k + 1] - G[k]) / 15.0;
                double stepB = (B[k + 1] - B[k]) / 15.0;
                for (y = 0; y < 16; y++)
                {
                    lut.RedLUT[index] = (byte)(R[k] + stepR * y);
                    lut.GreenLUT[index] = (byte)(G[k] + stepG * y);
                    lut.BlueLUT[index] = (byte)(B[k] + stepB * y);
                    index++;
                }
                lut.RedLUT[index] = lut.RedLUT[index - 1];
                lut.GreenLUT[index] = lut.GreenLUT[index - 1];
                lut.BlueLUT[index] = lut.BlueLUT[index - 1];
                index++;
            }
            lut.RedLUT[255] = R[15];
            lut.GreenLUT[255] = G[15];
            lut.BlueLUT[255] = B[15];

        }

        /// <summary>
        /// Fills the lookup table with the "Bright Rainbow" scheme.
        /// </summary>
        /// <param name="lut">This parameter is used to return result LUT.</param>
        private static void SetBrightRainbowLut(ImGearRGBLUT lut)
        {

            byte[] R = new byte[]{
                                255, 255, 255, 255, 255, 255, 165, 82, 0, 0, 0, 0, 0, 146, 99, 0
                             };
            byte[] G = new byte[]{
                                0, 66, 115, 189, 231, 255, 255, 255, 255, 214, 132, 66, 0, 0, 0, 0
                             };
            byte[] B = new byte[]{
                                0, 0, 0, 0, 0, 0, 0, 0, 0, 255, 255, 255, 255, 146, 99, 0
                             };
            // Same interpolation as the thermal table but filled backwards from 255, so the first
            // control value lands at the top of the table and entry 0 receives the last one.
            int k = 0, y;
            int index = 255;
            for (; k < 15; k++)
            {
                double stepR = (R[k + 1] - R[k]) / 15.0;
                double stepG = (G[k + 1] - G[k]) / 15.0;
                double stepB = (B[k + 1] - B[k]) / 15.0;
                for (y = 0; y < 16; y++)
                {
                    lut.RedLUT[index] = (byte)(R[k] + stepR * y);
                    lut.GreenLUT[index] = (byte)(G[k] + stepG * y);
                    lut.BlueLUT[index] = (byte)(B[k] + stepB * y);
                    index--;
                }
                lut.RedLUT[index] = lut.RedLUT[index + 1];
                lut.GreenLUT[index] = lut.GreenLUT[index + 1];
                lut.BlueLUT[index] = lut.BlueLUT[index + 1];
                index--;
            }
            lut.RedLUT[0] = R[15];
            lut.GreenLUT[0] = G[15];
            lut.BlueLUT[0] = B[15];

        }

        /// <summary>
        /// Fills the lookup table with the "Default" scheme.
        /// </summary>
        /// <param name="lut">This parameter is used to return result LUT.</param>
        private static void SetDefaultLUT(ImGearRGBLUT lut)
        {
            // Identity mapping on all three channels.
            for (int i = 0; i < 256; i++)
            {
                lut.RedLUT[i] = lut.GreenLUT[i] = lut.BlueLUT[i] = i;
            }
        }

        /// <summary>
        /// Checks the given lookup table feature to be of 8-bit unsigned type.
        /// </summary>
        /// <param name="lut">Lookup table to be checked for matching requirement</param>
        /// <returns>Result of check</returns>
        private static bool CheckForLUTValidity(ImGearRGBLUT lut)
        {

            // Every channel must be present and unsigned, with 8-bit input and 8-bit output; the
            // first failing channel returns false.
            for (int i = 0; i < lut.ChannelCount; i++)
            {
                if (null == lut[i] || lut[i].InputDepth != 8 ||
                    lut[i].InputIsSigned != false ||
                    lut[i].OutputDepth != 8
                    || lut[i].OutputIsSigned != false)
                {

                    return false;

                }
            }
            return true;
        }
        /// <summary>
        /// <para><b>Supported Imaging Technologies</b></para>
        /// <para>Desktop (XP or .NET)</para>
        /// Builds the lookup table, based on given pseudocolor scheme
        /// </summary>
        /// <param name="scheme">Pseudocolor scheme</param>
        /// <param name="lookupTable">Lookup table, which will be built.</param>
        public static void BuildPseudocolorLUT(ImGearPseudocolorSchemes scheme, ImGearRGBLUT lookupTable)
        {
            // Validation comes first, so each scheme can write indices 0 through 255 on every
            // channel.
            if (!CheckForLUTValidity(lookupTable))
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_LOOK_UP_TABLE,
                    "Wrong LUT passed in the method, unsigned, 8 bit LUT is required");
            }
            switch (scheme)
            {
                case ImGearPseudocolorSchemes.OilFilm:
                    SetOilFilmLut(lookupTable);
                    break;
                case ImGearPseudocolorSchemes.DarkBlueToBightRed:
                    SetRedBlueLut(lookupTable);
                    break;
                case ImGearPseudocolorSchemes.GreenToRed:
                    SetGreenRedLut(lookupTable);
                    break;
                case ImGearPseudocolorSchemes.RedGreenBlue:
                    SetRGBLut(lookupTable);
                    break;
                case ImGearPseudocolorSchemes.Thermal:
                    SetThermalLut(lookupTable);
                    break;
                case ImGearPseudocolorSchemes.BrightRainbow:
                    SetBrightRainbowLut(lookupTable);
                    break;
                case ImGearPseudocolorSchemes.Default:
                // Unknown scheme values fall back to the identity table, the same as Default.
                default:
                    SetDefaultLUT(lookupTable);
                    break;
            }
        }
        /// <summary>
        /// <para><b>Supported Imaging Technologies</b></para>
        /// <para>Desktop (XP or .NET)</para>
        /// Builds a color-range based lookup table
        /// </summary>
        /// <param name="lowThreshold">Low clipping level</param>
        /// <param name="lowFillColor">Color to fill values, that are less, or equal to the low threshold</param>
        /// <param name="highThreshold">High clipping level</param>
        /// <param name="highFillColor">Color to fill values, that are greater than the upper threshold</param>
        /// <param name="lookupTable">Lookup table, which will be built.</param>
        public static void BuildColorLimitsLUT(int lowThreshold, ImGearPixel lowFillColor, int highThreshold,
            ImGearPixel highFillColor, ImGearRGBLUT lookupTable)
        {
            if (!CheckForLUTValidity(lookupTable))
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_LOOK_UP_TABLE,
                    "Wrong LUT passed in the method, unsigned, 8 bit LUT is required");
            }
            // Each fill color must have three 8-bit channels, read below as red, green and blue.
            if (lowFillColor.ChannelCount != 3 || lowFillColor.BitsPerChannel != 8)
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_LOOK_UP_TABLE,
                    "Wrong low threshold color is passed in the method, three channel 8 bit is required");
            }
            if (highFillColor.ChannelCount != 3 || highFillColor.BitsPerChannel != 8)
            {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_LOOK_UP_TABLE,
                    "Wrong high theshold color is passed in the method, three channel 8 bit is required");
            }
            // The three loops share i and form consecutive ranges: 0 through lowThreshold get the
            // low color, then up to highThreshold - 1 keep identity gray, and the rest up to 255
            // get the high color. Example: low 50 and high 200 give 0-50 low color, 51-199 gray
            // and 200-255 high color.
            int i = 0;
            for (; i <= lowThreshold; i++)
            {
                lookupTable.RedLUT[i] = lowFillColor[0];
                lookupTable.GreenLUT[i] = lowFillColor[1];
                lookupTable.BlueLUT[i] = lowFillColor[2];
            }
            for (; i < highThreshold; i++)
            {
                lookupTable.RedLUT[i] = lookupTable.GreenLUT[i] =
                    lookupTable.BlueLUT[i] = (byte)i;
            }
            for (; i < 256; i++)
            {
                lookupTable.RedLUT[i] = highFillColor[0];
                lookupTable.GreenLUT[i] = highFillColor[1];
                lookupTable.BlueLUT[i] = highFillColor[2];
            }
        }

        #endregion
    }
}
