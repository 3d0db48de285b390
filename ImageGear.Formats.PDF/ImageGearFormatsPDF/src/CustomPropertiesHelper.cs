/*
 * Moves document-information metadata between a PDF document's metadata tree and flat named
 * fields. The constructor fills a table that maps keys of the form index, YBD.B(68) separator,
 * field name to backslash-separated paths of node names. Each public method loops over that
 * field's keys from index 0 upward, splits each path and walks the tree under the node that Form
 * finds. StandardToCustom rewrites leaves in place, GetCustomMetaData reads and SetCustomMetaData
 * writes, creating missing nodes on the way.
 */
using System;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Formats;
using A;

namespace ImageGear.Formats.PDF
{
    /// <summary>
    /// CustomProperties search helper.
    /// </summary>
    internal class CustomPropertiesHelper
    {
        /// <summary>
        /// Maps each key of index, separator and field name to a backslash-separated node path; one
        /// field may own several keys, numbered 0, 1, 2 and so on.
        /// </summary>
        private Dictionary<string, string> mapMetadataFields;
        /// <summary>
        /// Document whose Metadata.Child holds the tree that every walk starts from.
        /// </summary>
        private ImageGear.Formats.PDF.ImGearPDFDocument mDoc;

        internal CustomPropertiesHelper(ImageGear.Formats.PDF.ImGearPDFDocument doc)
        {
            mDoc = doc;

            // The key indices for a field must run without gaps from 0, because every lookup loop
            // stops at the first index that has no entry.
            mapMetadataFields = new Dictionary<string, string>();
            mapMetadataFields.Add(YBD.B(1423), YBD.B(1444));
            mapMetadataFields.Add(YBD.B(1561), YBD.B(1582));
            mapMetadataFields.Add(YBD.B(1699), YBD.B(1718));
            mapMetadataFields.Add(YBD.B(1839), YBD.B(1868));
            mapMetadataFields.Add(YBD.B(1989), YBD.B(2008));
            mapMetadataFields.Add(YBD.B(2131), YBD.B(2150));
            mapMetadataFields.Add(YBD.B(2271), YBD.B(2300));
            mapMetadataFields.Add(YBD.B(2421), YBD.B(2440));
            mapMetadataFields.Add(YBD.B(2563), YBD.B(2578));
            mapMetadataFields.Add(YBD.B(2714), YBD.B(2733));
            mapMetadataFields.Add(YBD.B(2881), YBD.B(2898));
            mapMetadataFields.Add(YBD.B(3038), YBD.B(3055));
            mapMetadataFields.Add(YBD.B(3195), YBD.B(3216));
            mapMetadataFields.Add(YBD.B(3356), YBD.B(3377));
        }

        /// <summary>
        /// Converts the standard metadata nodes of the PDF document
        /// into custom property nodes.
        /// </summary>
        internal void StandardToCustom()
        {
            // For each of these four fields, every mapped path that ends on a leaf gets that leaf
            // replaced by a custom-format copy.
            string[] fields = new string[] { YBD.B(1254), YBD.B(1271), YBD.B(1286), YBD.B(1311) };

            foreach (string field in fields)
            {
                // The int.MaxValue bound is never reached in practice; the loop ends at the first
                // index whose key is missing from the map.
                for (int ind = 0; ind < int.MaxValue; ++ind)
                {
                    string key = ind.ToString() + YBD.B(68) + field;
                    string val;
                    if (!mapMetadataFields.TryGetValue(key, out val))
                        break;

                    // A path of three names separated by backslashes yields three elements, and
                    // StdToCusConvert consumes one per tree level, starting at element 0.
                    string[] indexes = val.Split('\\');

                    StdToCusConvert(
                        Form(),
                        indexes,
                        0);
                }
            }
        }

        /// <summary>
        /// Walks path from element ind downward and returns silently if the tree is null or any
        /// name is missing. When it reaches a leaf, it swaps in a Custom-format leaf that keeps the
        /// same data and name, with the tag taken from GetNDType.
        /// </summary>
        private void StdToCusConvert(ImageGear.Core.ImGearMetadataTree tree, string[] path, int ind)
        {
            if (tree == null)
                return;
            string name = path[ind];
            // Only the first child with a matching name is considered; later children with the
            // same name are ignored.
            ImGearMetadataNode nd = Child(tree, name);
            if (nd == null)
                return;
            if (nd is ImGearMetadataTree)
            {
                StdToCusConvert((ImGearMetadataTree)nd, path, ind + 1);
                return;
            }
            ImGearMetadataLeaf nm = new ImGearMetadataLeaf(
                ImGearMetadataFormats.Custom,
                GetNDType(name),
                ((ImGearMetadataLeaf)nd).Data,
                ImGearNativeDataTypes.UnicodeString,
                true,
                name);

            // Remove outdated standard node.
            tree.Children.Remove(nd);
            // The new leaf is added at the end, so the converted node moves to the last position
            // among its siblings.
            tree.Children.Add(nm);
        }

        /// <summary>
        /// Tries each mapped path for mdName in index order and returns the first value
        /// CusToStdConvert finds. When no path yields a value, val is set to an empty string and
        /// the method returns false.
        /// </summary>
        internal bool GetCustomMetaData(string mdName, out string val)
        {
            int ind = 0;
            while (true)
            {
                string key = ind.ToString() + YBD.B(68) + mdName;
                if (!mapMetadataFields.ContainsKey(key))
                    break;

                string temp = mapMetadataFields[key];
                string[] indexes = temp.Split('\\');

                bool res = CusToStdConvert(
                    Form(),
                    indexes,
                    0,
                    out val);

                if (res)
                    return true;

                ++ind;
            }
            val = string.Empty;
            return false;
        }

        /// <summary>
        /// Unlike the getter, this writes val to every mapped path for mdName, not only the first
        /// one.
        /// </summary>
        internal void SetCustomMetaData(string mdName, string val)
        {
            // Without the metadata subtree there is nothing to write into, so a default one is
            // created first.
            if (Form() == null)
                NewMetadata();

            int ind = 0;
            while (true)
            {
                string key = ind.ToString() + YBD.B(68) + mdName;
                if (!mapMetadataFields.ContainsKey(key))
                    break;

                string temp = mapMetadataFields[key];
                string[] indexes = temp.Split('\\');

                WriteCustomMetadata(
                    Form(),
                    indexes,
                    0,
                    val);

                ++ind;
            }
        }

        /// <summary>
        /// Returns the first direct child tree of the document's metadata root whose name equals
        /// YBD.B(1326), or null if there is none.
        /// </summary>
        private ImGearMetadataTree Form()
        {
            int i = 0;

            while (i < ((ImGearMetadataTree)mDoc.Metadata.Child).Children.Count)
            {
                ImGearMetadataNode node = ((ImGearMetadataTree)mDoc.Metadata.Child).Children[i];
                if (node is ImGearMetadataTree)
                {
                    if (((ImGearMetadataTree)node).Name == YBD.B(1326))
                        return node as ImGearMetadataTree;
                }
                ++i;
            }
            return null;
        }

        /// <summary>
        /// Replaces the document's metadata root with a clone of the root from a newly constructed
        /// ImGearPDFDocument, then disposes that temporary document.
        /// </summary>
        private void NewMetadata()
        {
            ImageGear.Formats.PDF.ImGearPDFDocument doc = new ImageGear.Formats.PDF.ImGearPDFDocument();
            mDoc.Metadata.Child = doc.Metadata.Child.Clone();
            doc.Dispose();
        }

        /// <summary>
        /// Linear scan of the direct children by name; it returns null when none matches.
        /// </summary>
        private ImGearMetadataNode Child(ImGearMetadataTree tree, string nodeName)
        {
            for (int i = 0; i < tree.Children.Count; i++)
            {
                ImGearMetadataNode node = tree.Children[i];
                if (node.Name == nodeName)
                {
                    return node;
                }
            }
            return null;
        }

        /// <summary>
        /// Writes custom metadata node to the metainformation tree.
        /// </summary>
        /// <param name="tree"></param>
        /// <param name="path"></param>
        /// <param name="ind"></param>
        /// <param name="val"></param>
        private void WriteCustomMetadata(ImGearMetadataTree tree, string[] path, int ind, string val)
        {
            // Missing intermediate names become empty subtrees. A missing final name becomes a
            // PDF-format leaf holding val, and the method returns there.
            string name = path[ind];
            ImGearMetadataNode nd = Child(tree, name);
            if (nd == null)
            {
                if (ind < path.GetLength(0) - 1)
                {
                    nd = new ImGearMetadataTree();
                    nd.Tag = GetNDType(name);
                    nd.Name = name;
                    tree.Children.Add(nd);
                }
                else
                {
                    nd = new ImGearMetadataLeaf(
                        ImGearMetadataFormats.PDF,
                        GetNDType(name),
                        val,
                        ImGearNativeDataTypes.UnicodeString,
                        false,
                        name);
                    tree.Children.Add(nd);
                    return;
                }
            }
            if (nd is ImGearMetadataTree)
            {
                // A tree node with this name holds a list, so the whole comma-separated value is
                // written under it and the rest of the path is not walked.
                if (name == YBD.B(1333))
                {
                    WriteList((ImGearMetadataTree)nd, val);
                    return;
                }
                // Descends one path element per level; any remaining path elements below a leaf
                // are ignored, because the leaf's data is overwritten directly.
                WriteCustomMetadata((ImGearMetadataTree)nd, path, ind + 1, val);
            }
            else
                ((ImGearMetadataLeaf)nd).Data = val;
        }

        /// <summary>
        /// Writes metadata string list to the metainformation tree.
        /// </summary>
        /// <param name="nd"></param>
        /// <param name="val"></param>
        private void WriteList(ImGearMetadataTree nd, string val)
        {
            // Any previous list content is discarded, so each write rebuilds the list from
            // scratch.
            nd.Children.Clear();
            ImGearMetadataTree listTree = new ImGearMetadataTree();
            listTree.Name = YBD.B(1354);
            listTree.Format = ImGearMetadataFormats.Custom;
            listTree.Tag = 9;

            nd.Children.Add(listTree);

            // Split keeps empty pieces: "a,,b" yields three items, one of them empty, and an empty
            // val yields a single empty item.
            string[] pieces = val.Split(',');
            
            foreach(string item in pieces)
            {
                // Each item gets its own field subtree (tag 0xC) that wraps one string leaf. For
                // example, "a,b" produces two field subtrees under the list tree.
                ImGearMetadataTree nd1 = new ImGearMetadataTree(ImGearMetadataFormats.Custom, 0xC, YBD.B(1361));

                listTree.Children.Add(nd1);

                ImGearMetadataLeaf metaDataLeaf = new ImGearMetadataLeaf(ImGearMetadataFormats.Custom, GetNDType(YBD.B(1370)), item, ImGearNativeDataTypes.UnicodeString, false, YBD.B(1370));

                nd1.Children.Add(metaDataLeaf);
            }
        }

        /// <summary>
        /// Gets metadata node type for all custom properties
        /// </summary>
        private int GetNDType(string mdName)
        {
            // The exact-name checks run first; the prefix test below applies only to names that
            // match none of them.
            if (mdName == YBD.B(1370))
                return 8;   // string

            if (mdName == YBD.B(1354))
                return 9;   // list

            if (mdName == YBD.B(1381))
                return 0xA; // dictionary
            
            if (mdName == YBD.B(1361))
                return 0xC; // field

            if (mdName == YBD.B(1388))
                return 6;   // object reference
            
            // An IndexOf result of 0 means the name starts with YBD.B(1409).
            if (mdName.IndexOf(YBD.B(1409)) == 0)
                return 1;   // name

            return 7;       // other
        }

        /// <summary>
        /// Reads metadatastring list from the metainformation tree.
        /// </summary>
        /// <param name="nd"></param>
        private string GetList(ImGearMetadataTree nd)
        {
            string val = string.Empty;
            if (nd.Children != null)
            {
                // Only the first child is read as the list container; WriteList builds it as the
                // single child.
                if (nd.Children[0] != null)
                {
                    foreach (object lch in ((ImGearMetadataTree)nd.Children[0]).Children)
                    {
                        // Field subtrees with no children contribute nothing to the result.
                        if (((ImGearMetadataTree)lch).Children.Count > 0)
                        {
                            val += ((ImGearMetadataLeaf)((ImGearMetadataTree)lch).Children[0]).Data as string;
                            val += YBD.B(1418);
                        }
                    }
                    if (val.Length > 0)
                        val = val.Substring(0, val.Length - 2);
                }
            }
            return val;
        }

        /// <summary>
        /// Mirror of WriteCustomMetadata for reading; it creates nothing. It returns false when the
        /// tree is null, a name is missing, or a leaf appears before the last path element.
        /// </summary>
        private bool CusToStdConvert(ImageGear.Core.ImGearMetadataTree tree, string[] path, int ind, out string val)
        {
            if (tree == null)
            {
                val = string.Empty;
                return false;
            }
            string name = path[ind];
            ImGearMetadataNode nd = Child(tree, name);
            if (nd != null)
            {
                if (nd is ImGearMetadataTree)
                {
                    if (name == YBD.B(1333))
                    {
                        val = GetList((ImGearMetadataTree)nd);
                        return true;
                    }
                    return CusToStdConvert((ImGearMetadataTree)nd, path, ind + 1, out val);
                }
                else if (ind == path.GetLength(0) - 1)
                {
                    // The leaf data is cast to string, so the leaf is expected to hold string
                    // data.
                    val = (string)((ImGearMetadataLeaf)nd).Data;
                    return true;
                }
            }
            val = string.Empty;
            return false;
        }
    }
}
