/*
 * Converts XMP packets between XML text and ImGearMetadataTree structures, and moves such a tree
 * in and out of TIF, PSD and JPG page metadata. Parsing finds rdf:RDF, walks each rdf:Description
 * and builds one Schema tree per namespace URI; each Schema holds a ChildList of Group nodes named
 * by qualified property names such as "dc:title", plus Properties nodes that pair a prefix with
 * its URI. Namespace declarations are gathered into NamespaceList copies at each nesting level, so
 * a prefix lookup sees only the declarations in scope at that level. Writing reverses the layout:
 * SerializeXmp wraps the packet, emits one rdf:Description per Schema child and walks each group
 * through WriteContent, WriteArray and WriteStruct. The remaining helpers locate or replace the
 * XMP subtree inside host-format metadata and copy selected TIFF and Exif values into XMP property
 * groups.
 */
using System;
using System.Xml;
using System.IO;
using System.Collections.Generic;

using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	/// <summary>
	/// Holds only static members; the private constructor prevents instances.
	/// </summary>
	internal class XmpCodec
	{
		#region Constants

		// Constants for XMP
		private const string RDFNamespaceURI = "http://www.w3.org/1999/02/22-rdf-syntax-ns#";
		private const string RDFNamespacePrefix = "rdf";

		/// <summary>
		/// Local names written under the rdf prefix for the RDF root and for each per-schema
		/// Description element.
		/// </summary>
		private const string NS_RDF = "RDF";
		private const string NS_DESCRIPTION = "Description";

		/// <summary>
		/// The xml prefix is predeclared by XmlWriter, so xml:lang can be written without a
		/// namespace URI; xmlns is used to write namespace declaration attributes.
		/// </summary>
		private const string NS_XML = "xml";
		private const string NS_XMLNS = "xmlns";
		#endregion

		#region NamespaceDesc struct

		/// <summary>
		/// A prefix and URI pair. The default value has both fields null, which
		/// GetPrefixAndValueFromNode returns for "not found"; callers test Prefix against null.
		/// </summary>
		private struct NamespaceDesc
		{
			public NamespaceDesc(string nsPrefix, string nsURI)
			{
				Prefix = nsPrefix;
				URI = nsURI;
			}

			public string Prefix;
			public string URI;
		}

		/// <summary>
		/// Namespace declarations in the order they were met; duplicate prefixes are allowed.
		/// </summary>
		private class NamespaceList: List<NamespaceDesc>
		{
			/// <summary>
			/// Linear scan that returns the URI of the first entry with the given prefix, or null
			/// when none matches. Because Duplicate copies the outer entries first and inner
			/// declarations are appended, an outer declaration wins over a later one with the same
			/// prefix.
			/// </summary>
			public string LookupUri( string prefix )
			{
				string uri = null;
				for( int i = 0; i < this.Count; ++i )
				{
					if( this[i].Prefix == prefix )
					{
						uri = this[i].URI;
						break;
					}
				}
				return uri;
			}

			/// <summary>
			/// NamespaceDesc is a struct, so entries are copied by value; adding to the copy leaves
			/// this list unchanged, which gives each nested element its own scope.
			/// </summary>
			public NamespaceList Duplicate()
			{
				NamespaceList cloneList = new NamespaceList();
				foreach( NamespaceDesc nsDesc in this )
				{
					cloneList.Add( nsDesc );
				}
				return cloneList;
			}
		}
		#endregion
		private XmpCodec() { }

		#region Different XML values dumping

		/// <summary>
		/// Reads the whole stream and hands each element reached at this level to DumpResources,
		/// which consumes its nested elements.
		/// </summary>
		private static void XMPDumpReader( XmlReader reader )
		{
			while( reader.Read() )
			{
				switch( reader.NodeType )
				{
					case XmlNodeType.Element:
						DumpResources( reader );
						break;
				}
			}
		}

		/// <summary>
		/// Handles one element: its attributes first, then nodes up to the next end tag, recursing
		/// into nested elements.
		/// </summary>
		private static void DumpResources( XmlReader reader )
		{
			bool bEnd = false;

			DumpAttributes( reader );

			while( reader.Read() & !bEnd )
			{
				switch( reader.NodeType )
				{
					case XmlNodeType.Element:
						DumpResources( reader );
						break;
					case XmlNodeType.EndElement:
						bEnd = true;
						break;
				}
			}
		}

		/// <summary>
		/// MoveToElement returns the reader from the last attribute to the element, so the caller's
		/// next Read continues from the element's content.
		/// </summary>
		private static void DumpAttributes( XmlReader reader )
		{
			if( reader.HasAttributes )
			{
				reader.MoveToFirstAttribute();
				//
				// the Reader.MoveToFirstAttribute moves to the first attribute
				//
				do
				{
					DumpAttribute( reader );
				} while( reader.MoveToNextAttribute() );

				//
				// the Reader.MoveToElement moves back to the element
				//
				reader.MoveToElement();
			}
		}

		private static void DumpAttribute( XmlReader reader )
		{
		}

		#endregion

		#region File I/O

		/// <summary>
		/// Only walks the stream; nothing is built or returned. The reader is disposed on exit.
		/// </summary>
		public static void ReadXmp( Stream xmpStream )
		{
			using( XmlReader xmlReader = XmlReader.Create( xmpStream ) )
			{
				XMPDumpReader( xmlReader );
			}
		}

		#endregion

		#region XMP file read

		/// <summary>
		/// Always returns a tree. An ImGearException or XmlException is turned into a warning, and
		/// the tree holds whatever was added before the failure, possibly nothing; other exception
		/// types propagate.
		/// </summary>
		public static ImGearMetadataTree ParseXmpTree( Stream xmpStream )
		{
			ImGearMetadataTree xmp = new ImGearMetadataTree();
			try
			{
				using( XmlReader xmlReader = XmlReader.Create( xmpStream ) )
				{
					ReadRDF( xmlReader, xmp );
				}
			}
			catch( ImGearException err )
			{
				ImGearWarning.Warning( ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "XMP metadata parsing error: " + err.Message );
			}
			catch( XmlException err )
			{
				ImGearWarning.Warning( ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "XMP metadata parsing error: " + err.Message );
			}
			return xmp;
		}

		/// <summary>
		/// Matches the literal qualified name "rdf:RDF", so the RDF root must use the prefix rdf.
		/// Read returns false at end of input, which leaves bEnd false when no such element exists.
		/// </summary>
		private static void ReadRDF( XmlReader xmlReader, ImGearMetadataTree xmp )
		{
			bool bEnd = false;
			do
			{
				bEnd = xmlReader.Read();
			} while( bEnd && ( xmlReader.Name != "rdf:RDF" ) );

			// RDF element is mandatory,so if it is not found,throws a exception
			if( bEnd == false )
			{
				ImGearException.ThrowError( ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "XMP parsing error: rdf.RDF element not found." );
			}

			// ReadSubtree confines the Description walk to the RDF element; the first Read
			// positions on rdf:RDF itself, and the empty loop calls ReadDescription until it
			// reports the subtree exhausted.
			using( XmlReader subReader = xmlReader.ReadSubtree() )
			{
				subReader.Read();
				do 
				{
				}
				while( ReadDescription( subReader, xmp ) );
			}
		}

		/// <summary>
		/// Skips to the next node named rdf:Description, collects its attribute-form properties,
		/// then parses each property element. Returns the result of the final Read, so ReadRDF
		/// stops when the subtree is used up.
		/// </summary>
		private static bool ReadDescription( XmlReader xmlReader, ImGearMetadataTree xmp )
		{
			bool bEnd = true;
			for( ; bEnd && ( xmlReader.Name != "rdf:Description" ); bEnd = xmlReader.Read() )
			{
			}
			if( bEnd )
			{
				string prefix = null;
				string uri = null;
				// Scope holds only the declarations on this Description; attributes are handled in
				// order, so a property attribute that precedes its own xmlns declaration does not
				// resolve.
				NamespaceList currNSList = new NamespaceList();
				if( xmlReader.HasAttributes )
				{
					xmlReader.MoveToFirstAttribute();
					//
					// the Reader.MoveToFirstAttribute moves to the first attribute
					//
					do
					{
						if( xmlReader.Name == "rdf:about" ) // XMP "rdf" is prefix for http://www.w3.org/1999/02/22-rdf-syntax-ns#
						{
							string aboutVal = xmlReader.Value; //aboutVal is not stored for future use
						}
						else if( xmlReader.Name.StartsWith( "xmlns:" ) )
						{
							// For "xmlns:dc" the prefix becomes "dc" and the attribute value is
							// its URI.
							prefix = xmlReader.Name.Substring( "xmlns:".Length );
							uri = xmlReader.Value;
							currNSList.Add( new NamespaceDesc( prefix, uri ) );
						}
						else
						{
							string nodeName = xmlReader.Name;
							string nodePrefix = GetPrefix( nodeName );
							// Attributes whose prefix is not declared on this Description are not
							// stored.
							if( currNSList.LookupUri( nodePrefix ) != null ) // if there is XMP schema for such tag - store it in metadata
							{
								AddChildToXMP( xmp, nodeName, xmlReader.Value, currNSList );
							}
						}
					} while( xmlReader.MoveToNextAttribute() );

					//
					// the Reader.MoveToElement moves back to the element
					//
					xmlReader.MoveToElement();
				}
				// On the Description start tag this loop does not move, since that node is already
				// an element; it advances only when the matched node is not an element, such as a
				// Description end tag.
				for( ; bEnd && ( xmlReader.NodeType != XmlNodeType.Element ); bEnd = xmlReader.Read() )
				{
				}
				if( bEnd )
				{
					// The subtree reader starts on the Description itself; each ReadSchema call
					// handles one property element until the subtree reaches EOF.
					using( XmlReader subReader = xmlReader.ReadSubtree() )
					{
						subReader.Read();
						do 
						{
						}
						while( ReadSchema( subReader, xmp, currNSList ) );
					}
				}
			}

			// Once the subtree reader is disposed, the outer reader sits on the Description's end
			// node, so this Read moves past it and reports whether input remains.
			return xmlReader.Read();
		}

		/// <summary>
		/// For a qualified name such as "dc:title", resolves the prefix "dc" to its URI, finds or
		/// creates the Schema named by that URI, and returns a fresh empty Group in its ChildList.
		/// Returns null when the prefix is undeclared or the name has no prefix.
		/// </summary>
		private static ImGearMetadataTree GetNewSchemaXMP( ImGearMetadataTree xmp, string uri, NamespaceList currNSList )
		{
			string prefix = GetPrefix( uri );
			string nsUri = currNSList.LookupUri( prefix );

			if( nsUri == null )
			{
				return null;
			}

			ImGearMetadataTree currSchema = null;
			for( int i = 0; i < xmp.Children.Count; ++i )
			{
				if( xmp.Children[i].Name == nsUri )
				{
					currSchema = xmp.Children[i] as ImGearMetadataTree;
					break;
				}
			}

			if( currSchema == null )
			{
				currSchema = CreateXMPSchema( prefix, nsUri );
				xmp.Children.Add( currSchema );
			}

			// Removing any group with the same name before adding means a property read twice
			// keeps only its last occurrence.
			ImGearMetadataTree childList = currSchema.Children.GetTree( ImGearXMPTagIDs.IGXMP_ChildList );
			childList.Children.Remove( uri );

			ImGearMetadataTree newGroup = new ImGearMetadataTree( ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.IGXMP_Group, uri );
			childList.Children.Add( newGroup );

			return newGroup;
		}

		/// <summary>
		/// Builds a Schema named by the namespace URI with an empty ChildList, an empty Prefix leaf
		/// and a Properties entry mapping the prefix to the URI; WriteRecord and
		/// FindNamespacePrefix later read that entry back.
		/// </summary>
		private static ImGearMetadataTree CreateXMPSchema( string prefixName, string prefixValue )
		{
			//create new schema 
			ImGearMetadataTree xmsList = new ImGearMetadataTree( ImGearMetadataFormats.XMP, 
			                                                     (int)ImGearXMPTagIDs.IGXMP_Schema, prefixValue );
			ImGearMetadataTree cList = new ImGearMetadataTree( ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.IGXMP_ChildList );
			xmsList.Children.Add( cList );

			ImGearMetadataLeaf leaf = new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
			                                                  (int)ImGearXMPTagIDs.IGXMP_Prefix, "", 
			                                                  ImGearNativeDataTypes.UINT8, false );
			xmsList.Children.AddOrdered( leaf );

			AddNamespaceEntry( xmsList, prefixName, prefixValue );

			return xmsList;
		}

		/// <summary>
		/// A Properties tree holds a PropName leaf (the prefix) and a PropValue leaf (the URI). The
		/// same shape serves schema namespaces and namespaces declared inside structs.
		/// </summary>
		internal static void AddNamespaceEntry( ImGearMetadataTree xmp, string propName, string propValue )
		{
			ImGearMetadataTree properties = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
			                                                      (int)ImGearXMPTagIDs.IGXMP_Properties );
			xmp.Children.AddOrdered( properties );

			ImGearMetadataLeaf name = new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
			                                                  (int)ImGearXMPTagIDs.IGXMP_PropName,
			                                                  propName, ImGearNativeDataTypes.UINT8,
			                                                  false );
			properties.Children.AddOrdered( name );
            
			ImGearMetadataLeaf val = new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
			                                                 (int)ImGearXMPTagIDs.IGXMP_PropValue,
			                                                 propValue, ImGearNativeDataTypes.UINT8,
			                                                 false );
			properties.Children.AddOrdered( val );
		}

		/// <summary>
		/// An attribute-form property becomes a Group holding a single PropSimpleValue leaf;
		/// nothing is added when GetNewSchemaXMP returns null.
		/// </summary>
		private static void AddChildToXMP( ImGearMetadataTree xmp, string nodeName, string nodeValue, NamespaceList currNSList )
		{
			ImGearMetadataTree childList = GetNewSchemaXMP( xmp, nodeName, currNSList );
			if( childList != null )
			{
				ImGearMetadataLeaf value = new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
				                                                   (int)ImGearXMPTagIDs.IGXMP_PropSimpleValue,
				                                                   nodeValue, ImGearNativeDataTypes.UINT8,
				                                                   false );
				childList.Children.Add( value );
			}
		}

		/// <summary>
		/// Used for qualifier attributes on a property element. The namespace entry goes into xmp,
		/// the property's tree, once per URI, while the Group with its simple value goes under
		/// tmpTree, the qualifier tree.
		/// </summary>
		private static void AddCoupleToXMP( ImGearMetadataTree xmp, ImGearMetadataTree tmpTree, string uri, string value, NamespaceList currNSList )
		{
			AddSchemaToXMP( xmp, uri, currNSList );

			ImGearMetadataTree childList = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
			                                                       (int)ImGearXMPTagIDs.IGXMP_Group, uri );
			tmpTree.Children.Add( childList );

			ImGearMetadataLeaf simpleValue = new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
			                                                         (int)ImGearXMPTagIDs.IGXMP_PropSimpleValue,
			                                                         value, ImGearNativeDataTypes.UINT8,
			                                                         false );
			childList.Children.Add( simpleValue );
		}

		/// <summary>
		/// Advances to the next element, a property element, creates or replaces its group and
		/// fills it from the element's subtree. Returns !EOF rather than a Read result, because
		/// disposing the subtree leaves the reader on the element's end node and the next call's
		/// Read moves on.
		/// </summary>
		private static bool ReadSchema( XmlReader xmlReader, ImGearMetadataTree xmp, NamespaceList currNSList )
		{
			bool bEnd = false;
			do
			{
				bEnd = xmlReader.Read();
			} while( bEnd && ( xmlReader.NodeType != XmlNodeType.Element ) );//move to property tag

			if( bEnd )
			{
				ImGearMetadataTree tmpTree = GetNewSchemaXMP( xmp, xmlReader.Name, currNSList );
				if( tmpTree != null )
				{
					using( XmlReader subReader = xmlReader.ReadSubtree() )
					{
						FillTreeWithProps( subReader, tmpTree, currNSList );
					}
				}
			}

			return !xmlReader.EOF;
		}

		/// <summary>
		/// Reads one field of a parseType="Resource" struct. The field becomes a Group named by its
		/// qualified name under tmpTree (the qualifier tree), and its namespace is recorded in xmp
		/// (the property tree). The returned Read result lets FillTreeWithProps loop over the
		/// remaining fields.
		/// </summary>
		private static bool ReadValue( XmlReader xmlReader, ImGearMetadataTree xmp, ImGearMetadataTree tmpTree, NamespaceList currNSList )
		{
			bool bEnd = true;
			for( ; bEnd && ( xmlReader.NodeType != XmlNodeType.Element ); bEnd = xmlReader.Read() )
			{
			}

			if( bEnd )
			{
				string propName = xmlReader.Name;
				AddSchemaToXMP( xmp, propName, currNSList );
 
				ImGearMetadataTree newSchema = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
				                                                     (int)ImGearXMPTagIDs.IGXMP_Group, xmlReader.Name );
				tmpTree.Children.Add( newSchema );

				using( XmlReader subReader = xmlReader.ReadSubtree() )
				{
					// fill list with proper tags
					FillTreeWithProps( subReader, newSchema, currNSList );
				}
			}
			return xmlReader.Read();
		}

		/// <summary>
		/// Adds a Properties namespace entry to the given tree only when the name's prefix resolves
		/// and no entry with that URI exists yet, so repeated fields from one namespace share one
		/// entry.
		/// </summary>
		private static void AddSchemaToXMP( ImGearMetadataTree xmp, string uri, NamespaceList currNSList )
		{
			string prefix = GetPrefix( uri );
			string nsUri = currNSList.LookupUri( prefix );
			if( nsUri != null )
			{
				ImGearMetadataTree currSchema = GetPropertySchema( xmp, nsUri );
				if( currSchema == null )
				{
					AddNamespaceEntry( xmp, prefix, nsUri );
				}
			}            
		}

		/// <summary>
		/// Returns the first Properties child whose PropValue leaf equals uri, or null. Each
		/// Properties child is expected to carry a PropValue leaf, as AddNamespaceEntry always adds
		/// one.
		/// </summary>
		private static ImGearMetadataTree GetPropertySchema( ImGearMetadataTree xmp, string uri )
		{
			ImGearMetadataTree res = null;

			for( int i = 0; i < xmp.Children.Count; ++i )
			{
				if( ( xmp.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_Properties ) &&
					( xmp.Children[i] is ImGearMetadataTree ) )
				{
					ImGearMetadataTree tree = xmp.Children[i]as ImGearMetadataTree;
					ImGearMetadataLeaf lf = tree.Children.LookUp(ImGearXMPTagIDs.IGXMP_PropValue) as ImGearMetadataLeaf; 
					if( lf.Data as string == uri )
					{
						res = tree;
						break;
					}
				}
			}
			return res;
		}

		/// <summary>
		/// True when any child tree is named "rdf:value", which marks a struct that carries a main
		/// value plus qualifiers.
		/// </summary>
		private static bool IsOneValueStruct( ImGearMetadataTree node )
		{
			bool res = false;
			for( int i = 0; i < node.Children.Count && !res; ++i )
			{
				if( ( node.Children[i] is ImGearMetadataTree ) && ( node.Children[i].Name == "rdf:value" ) )
				{
					res = true;
				}
			}

			return res;
		}

		/// <summary>
		/// Collapses a Qualifier tree holding an rdf:value group. Example: a property with
		/// parseType="Resource" containing rdf:value "5" and ex:unit "mm" ends up with a leaf "5"
		/// on the parent and a PropOneValStruct tree holding the ex:unit group tagged Field.
		/// Returns node unchanged when it is not a Qualifier or rdf:value has no simple value.
		/// </summary>
		private static ImGearMetadataTree TransformOneValueStructToSimple( ImGearMetadataTree node )
		{
			if( node.Tag == (int)ImGearXMPTagIDs.IGXMP_Qualifier )
			{
				ImGearMetadataTree newTree = new ImGearMetadataTree( ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.IGXMP_PropOneValStruct );

				int i = 0;
				ImGearMetadataLeaf simpleVal = null;
				for( i = 0; i < node.Children.Count; ++i )
				{
					if( ( node.Children[i] is ImGearMetadataTree ) && ( node.Children[i].Name == "rdf:value" ) )
					{
						simpleVal = ( node.Children[i] as ImGearMetadataTree ).Children.LookUp(ImGearXMPTagIDs.IGXMP_PropSimpleValue) as ImGearMetadataLeaf;
						break;
					}
				}
				if( simpleVal == null )
				{
					return node;
				}
				ImGearMetadataTree p = node.Parent as ImGearMetadataTree;
				// The main value is cloned into the parent, where WriteContent later writes it
				// inside an rdf:value element because a PropOneValStruct sibling is present.
				p.Children.Add( simpleVal.Clone() );

				for( i = 0; i < node.Children.Count; ++i )
				{
					if( node.Children[i].Name != "rdf:value" )
					{
						// The original child is retagged before it is cloned, so the clone carries
						// the Field tag that WriteStruct requires.
						node.Children[i].Tag = (int)ImGearXMPTagIDs.IGXMP_Field;
						newTree.Children.Add( node.Children[i].Clone() );
					}
				}

				//remove value tag
				for( i = 0; i < p.Children.Count; ++i )
				{
					// Drops the rdf namespace entry that ReadValue recorded for rdf:value through
					// AddSchemaToXMP, so it is not written back as an xmlns declaration on the
					// property. Each Properties child is expected to carry a PropName leaf.
					if( ( p.Children[i] is ImGearMetadataTree ) && ( p.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_Properties ) )
					{
						simpleVal = ( p.Children[i] as ImGearMetadataTree ).Children.LookUp(ImGearXMPTagIDs.IGXMP_PropName) as ImGearMetadataLeaf;
						if( ( simpleVal.Data as string ) == "rdf" )
						{
							p.Children.Remove( p.Children[i] );
							break;
						}
					}
				}
				p.Children.Remove( node );
				p.Children.Add( newTree );

				return newTree;
			}
			return node;
		}

		/// <summary>
		/// The reader is a subtree reader for one property element or rdf:li; its first Read lands
		/// on that element. Attributes supply the parseType flag, scoped namespace declarations,
		/// xml:lang and qualifiers. Then the first child element is parsed as struct fields or an
		/// array, or the first text node becomes the simple value.
		/// </summary>
		private static void FillTreeWithProps( XmlReader xmlReader, ImGearMetadataTree tmpTree, NamespaceList currNSList )
		{
			bool bResource = false;
			ImGearMetadataTree qualTree = null;
			string lang = null;

			// tag for struct without <rdf:Description>
			NamespaceList currStructNSList = currNSList.Duplicate();
			xmlReader.Read();

			if( xmlReader.HasAttributes )
			{
				xmlReader.MoveToFirstAttribute();
                    //
					// the Reader.MoveToFirstAttribute moves to the first attribute
                    //
					do
					{
						// The second if below runs for every attribute, including those matched
						// here; they become qualifiers only when their prefix resolves in
						// currStructNSList.
						if( ( xmlReader.Name == "rdf:parseType" ) && ( xmlReader.Value == "Resource" ) )
						{
							bResource = true;
						}
						else if( xmlReader.Name.StartsWith( "xmlns:" ) )
						{
							string prefix = xmlReader.Name.Substring( "xmlns:".Length );
							string uri = xmlReader.Value;
							currStructNSList.Add( new NamespaceDesc( prefix, uri ) );
						}

						//need this part for processing qualifiers of value
						if( xmlReader.Name == "xml:lang" )
						{
							lang = xmlReader.Value;
						}
						else
						{
							string nodeName = xmlReader.Name;
							string nodePrefix = GetPrefix( nodeName );
							if( currStructNSList.LookupUri( nodePrefix ) != null ) // if there is XMP schema for such tag - store it in metadata
							{
								if( qualTree == null )
								{
									qualTree = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
									                              (int)ImGearXMPTagIDs.IGXMP_Qualifier );
									tmpTree.Children.Add( qualTree );
								}
								AddCoupleToXMP( tmpTree, qualTree, nodeName, xmlReader.Value, currStructNSList );
							}                        
						}
					} while( xmlReader.MoveToNextAttribute() );

					//
					// the Reader.MoveToElement moves back to the element
					//
					xmlReader.MoveToElement();
			}

			// tag for struct with <rdf:Description>
			bool bEnd = false;
			// Stops after the first child element or text node, since both branches set bEnd.
			while( xmlReader.Read() && !bEnd )
			{
				switch( xmlReader.NodeType )
				{
				case XmlNodeType.Element:
					if( bResource ) // it is a struct without <rdf:Description>
					{
						if( qualTree == null )
						{
							qualTree = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
							                              (int)ImGearXMPTagIDs.IGXMP_Qualifier );
							tmpTree.Children.Add( qualTree );
						}
						// ReadValue consumes each field's subtree and then reads on; the loop ends
						// when the property's subtree has no more nodes.
						while( ReadValue( xmlReader, tmpTree, qualTree, currStructNSList ) )
						{
						}

						// An rdf:value field turns the qualifier tree into a PropOneValStruct with
						// the value moved to tmpTree.
						if( IsOneValueStruct( qualTree ) )
						{
							qualTree = TransformOneValueStructToSimple( qualTree );
						}
					}
					else
					{
						// A child element without parseType="Resource" is handed to ParseElements,
						// which builds only rdf:Bag, rdf:Seq or rdf:Alt arrays.
						using( XmlReader subReader = xmlReader.ReadSubtree() )
						{
							ParseElements( subReader, tmpTree, currNSList );
						}
					}
					bEnd = true;
					break;
				// With default reader settings, whitespace between tags arrives as Whitespace
				// nodes rather than Text, so only real content reaches this branch. A Lang leaf,
				// when present, is added before the value.
				case XmlNodeType.Text:
					if( lang != null )
					{
						ImGearMetadataLeaf lLang = new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
						                                                   (int)ImGearXMPTagIDs.IGXMP_Lang, lang,
						                                                   ImGearNativeDataTypes.UINT8, false );
						tmpTree.Children.Add( lLang );
					}
					ImGearMetadataLeaf lVal = new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
					                                                  (int)ImGearXMPTagIDs.IGXMP_PropSimpleValue,
					                                                  xmlReader.Value,
					                                                  ImGearNativeDataTypes.UINT8, false );
					tmpTree.Children.Add( lVal );
					bEnd = true;
					break;
				}
			}
		}

		/// <summary>
		/// Reads the first node of the child's subtree and maps the three RDF container names to
		/// array tags; here bEnd means "recognised", and any other name adds nothing.
		/// </summary>
		private static void ParseElements( XmlReader xmlReader, ImGearMetadataTree tmpTree, NamespaceList currNSList )
		{
			bool bEnd = false;
			int tag = 0;
			xmlReader.Read();
			switch( xmlReader.Name )
			{
			case "rdf:Bag":
				bEnd = true;
				tag = (int)ImGearXMPTagIDs.IGXMP_PropArrayBag;
				break;
			case "rdf:Seq":
				bEnd = true;
				tag = (int)ImGearXMPTagIDs.IGXMP_PropArraySeq;
				break;
			case "rdf:Alt":
				bEnd = true;
				tag = (int)ImGearXMPTagIDs.IGXMP_PropArrayAlt;
				break;
			default:
				break;
			}

			if( bEnd )
			{
				ImGearMetadataTree array = new ImGearMetadataTree( ImGearMetadataFormats.XMP, tag );
				tmpTree.Children.Add( array );
				using( XmlReader subReader = xmlReader.ReadSubtree() )
				{
					ParseValueINArray( subReader, array, currNSList );
				}
			}
		}

		/// <summary>
		/// Skip and Read advance into the container's content; each rdf:li element reached gets an
		/// ArrayItem tree filled by FillTreeWithProps over its own subtree, and other elements are
		/// ignored.
		/// </summary>
		private static void ParseValueINArray( XmlReader xmlReader, ImGearMetadataTree tmpTree, NamespaceList currNSList )
		{
			xmlReader.Skip();
			while( xmlReader.Read() )
			{
				while( ( xmlReader.NodeType != XmlNodeType.Element ) && xmlReader.Read() )
				{
				}

				switch( xmlReader.Name )
				{
				case "rdf:li":
					ImGearMetadataTree list = new ImGearMetadataTree( ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.IGXMP_ArrayItem );
					tmpTree.Children.Add( list );
					using( XmlReader subReader = xmlReader.ReadSubtree() )
					{
						FillTreeWithProps( subReader, list, currNSList );
					}
					break;
				}
			}
		}

		#endregion

		#region XMP write

		/// <summary>
		/// Returns the packet bytes with no XML declaration and a leading UTF-8 BOM removed, or
		/// null when an ImGearException or XmlException occurs after the warning is issued.
		/// </summary>
		public static byte[] SerializeXmp(ImGearMetadataTree xmp)
		{
			byte[] data = null;
			try
			{
				using( MemoryStream memoryStream = new MemoryStream() )
				{
					XmlWriterSettings settings = new XmlWriterSettings();
					settings.OmitXmlDeclaration = true;
					settings.Indent = true;
					using( XmlWriter xmlWriter = XmlWriter.Create( memoryStream, settings ) )
					{
						XMPWriteWriter( xmlWriter, xmp );
						xmlWriter.Flush();
					}

					//skip UTF-8 BOM
					memoryStream.Seek( 0, SeekOrigin.Begin );
					byte[] bom = new byte[3];
					// When the stream is shorter than three bytes the array stays all zero, and
					// the else branch returns the stream unchanged.
					memoryStream.Read( bom, 0, 3 );
					if ( bom[0] == 0xEF && bom[1] == 0xBB && bom[2] == 0xBF )
					{    // BOM means this is UTF-8 encoding so process it
						// Example: a 120-byte stream gives len 117, and the data is copied from
						// offset 3.
						long len = memoryStream.Seek( 0, SeekOrigin.End );
						len -= 3;
						memoryStream.Seek( 3, SeekOrigin.Begin );
						data = new byte[len];
						memoryStream.Read( data, 0, (int)len );
					}
					else 
					{
						data = memoryStream.ToArray();
					}
				}
			}
			catch( ImGearException err )
			{
				ImGearWarning.Warning( ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "XMP metadata writing error: " + err.Message );
			}
			catch( XmlException err )
			{
				ImGearWarning.Warning( ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "XMP metadata writing error: " + err.Message );
			}

			return data;
		}

		private static void XMPWriteWriter( XmlWriter xmlWriter, ImGearMetadataTree xmp )
		{
			// Opens the xpacket wrapper with a fixed id attribute. The U+FEFF character inside the
			// processing instruction is encoded in the body and is not at offset 0, so the BOM
			// stripping in SerializeXmp leaves it in place.
			xmlWriter.WriteProcessingInstruction("xpacket", "begin=\"" + '\uFEFF' + "\" id=\"W5M0MpCehiHzreSzNTczkc9d\"");
			xmlWriter.WriteStartElement("x", "xmpmeta", "adobe:ns:meta/");
			xmlWriter.WriteStartElement(RDFNamespacePrefix, NS_RDF, RDFNamespaceURI);
			// Only children tagged Schema are written; any other child of the root is ignored.
			for( int i = 0; i < xmp.Children.Count; ++i )
			{
				ImGearMetadataTree schema =  xmp.Children[i] as ImGearMetadataTree;
				if( ( schema != null ) && ( schema.Tag == (int)ImGearXMPTagIDs.IGXMP_Schema ) )
				{
					WriteRecord( xmlWriter, schema );
				}
			}
			xmlWriter.WriteEndElement();
			xmlWriter.WriteEndElement();
			xmlWriter.WriteProcessingInstruction("xpacket", "end=\"w\"");
		}

		/// <summary>
		/// Writes one rdf:Description for a Schema with an empty rdf:about, declares xmlns for each
		/// Properties entry, then writes each Group in the ChildList. The schema's name is its URI,
		/// and FindNamespacePrefix maps it back to the prefix.
		/// </summary>
		private static void WriteRecord( XmlWriter xmlWriter, ImGearMetadataTree schema )
		{
			xmlWriter.WriteStartElement(RDFNamespacePrefix, NS_DESCRIPTION, RDFNamespaceURI);
			xmlWriter.WriteAttributeString(RDFNamespacePrefix, "about", RDFNamespaceURI, "");

			NamespaceList nsList = new NamespaceList();

			for( int i = 0; i < schema.Children.Count; ++i )
			{
				if( ( schema.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_Properties ) &&
					 ( schema.Children[i] is ImGearMetadataTree ) )
				{
					ImGearMetadataTree tree = schema.Children[i] as ImGearMetadataTree;
					NamespaceDesc nsDesc = GetPrefixAndValueFromNode( tree );
					if( nsDesc.Prefix != null )
					{
						nsList.Add( nsDesc );
						xmlWriter.WriteAttributeString( NS_XMLNS, nsDesc.Prefix, null, nsDesc.URI );
					}
				}
			}

			string name = schema.Name;
			string value = FindNamespacePrefix( schema, name );

			// When no Properties entry maps the schema URI to a prefix, the Description is written
			// with its declarations but no properties.
			if( ( name != null ) && ( value != null ) )
			{
				ImGearMetadataTree props = schema.Children.GetTree( ImGearXMPTagIDs.IGXMP_ChildList );
				if( props != null )
				{
					for( int i = 0; i < props.Children.Count; ++i )
					{
						if( ( props.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_Group ) &&
						   ( props.Children[i] is ImGearMetadataTree ) )
						{
							// The arguments are prefix then URI, matching the name and contentNs
							// parameters of the five-argument WriteContent.
							WriteContent( xmlWriter, props.Children[i] as ImGearMetadataTree, 
							value, name, nsList );
						}
					}
				}
			}
			xmlWriter.WriteEndElement();
		}

		/// <summary>
		/// Returns the prefix and URI of a Properties tree, or the default pair with null fields
		/// when either leaf is missing or not a string.
		/// </summary>
		private static NamespaceDesc GetPrefixAndValueFromNode( ImGearMetadataTree tree )
		{
			string str = null;
			ImGearMetadataLeaf data = tree.Children.LookUp(ImGearXMPTagIDs.IGXMP_PropName) as ImGearMetadataLeaf;
			if( data != null )
			{
				str = data.Data as string;
			}

			string uri = null;
			data = tree.Children.LookUp(ImGearXMPTagIDs.IGXMP_PropValue) as ImGearMetadataLeaf;
			if( data != null )
			{
				uri = data.Data as string;                    
			}

			if( ( str != null ) && ( uri != null ) )
			{
				return new NamespaceDesc( str, uri );
			}

			return new NamespaceDesc();
		}

		/// <summary>
		/// Example: "dc:title" gives "dc"; "title" gives -1 and ":x" gives 0, both returning null.
		/// </summary>
		private static string GetPrefix( string str )
		{
			int pos = str.IndexOf( ':' );
			if( pos <= 0 )
			{
				return null;
			}
			else
			{
				return str.Substring( 0, pos );
			}
		}

		/// <summary>
		/// Writes a group as an element in the given namespace when its name starts with name.
		/// Example: "dc:title" with name "dc" gives a local name of Substring(3), which is "title".
		/// </summary>
		private static void WriteContent( XmlWriter xmlWriter, ImGearMetadataTree contentRoot, string name, string contentNs, NamespaceList nsList )
		{
			string foundName = contentRoot.Name;
			if ( foundName.IndexOf( name ) != 0 )
			{
				return;
			}
			else
			{
			string fullName = foundName.Substring( name.Length + 1 );
			xmlWriter.WriteStartElement( name, fullName, contentNs );
			WriteContent( xmlWriter, contentRoot, nsList );
			xmlWriter.WriteEndElement();
		}
		}

		/// <summary>
		/// Writes the children of a group or array item onto the element that is already open.
		/// Properties entries add xmlns attributes; XmlWriter accepts attributes only before
		/// element content, so these entries have to precede any child that writes content.
		/// </summary>
		private static void WriteContent( XmlWriter xmlWriter, ImGearMetadataTree tmpTree, NamespaceList nsList )
		{
			if( tmpTree.Children.Count == 0 )
			{
				return;
			}

			bool bEnd = false;
			// A copy keeps declarations made on this element out of the list that siblings see.
			NamespaceList currNsList = nsList.Duplicate();

			// Stops after an array, a struct or a plain simple value. A simple value inside a
			// one-value struct does not stop the loop, so the PropOneValStruct after it is still
			// written.
			for( int i = 0; ( i < tmpTree.Children.Count ) && !bEnd; ++i )
			{
				ImGearMetadataNode node = tmpTree.Children[i];

				if( node is ImGearMetadataTree )
				{
					if( node.Tag == (int)ImGearXMPTagIDs.IGXMP_Properties )
					{
						NamespaceDesc nsDesc = GetPrefixAndValueFromNode( node as ImGearMetadataTree );
						if( nsDesc.Prefix != null )
						{
							xmlWriter.WriteAttributeString( NS_XMLNS, nsDesc.Prefix, null, nsDesc.URI );
							if( tmpTree.Children.GetTree( ImGearXMPTagIDs.IGXMP_PropOneValStruct ) != null )
							{
								xmlWriter.WriteAttributeString( RDFNamespacePrefix, "parseType", null, "Resource" );
							}
							currNsList.Add( nsDesc );
						}
					}
					else
					{
						ImGearMetadataTree tree = node as ImGearMetadataTree;
						switch( tree.Tag )
						{
							//For "rdf:Bag", "rdf:Seq", "rdf:Alt"
						case (int)ImGearXMPTagIDs.IGXMP_PropArrayBag:
						case (int)ImGearXMPTagIDs.IGXMP_PropArraySeq:
						case (int)ImGearXMPTagIDs.IGXMP_PropArrayAlt:
							WriteArray( xmlWriter, tree, currNsList );
							bEnd = true;
							break;
						case (int)ImGearXMPTagIDs.IGXMP_Qualifier:
						case (int)ImGearXMPTagIDs.IGXMP_PropOneValStruct:
							if( tree.Tag != (int)ImGearXMPTagIDs.IGXMP_PropOneValStruct )
							{
								// A Qualifier gets parseType="Resource" here; a PropOneValStruct
								// gets it at the Properties entry only when one is present.
								xmlWriter.WriteAttributeString( RDFNamespacePrefix, "parseType", RDFNamespaceURI, "Resource" );
							}
							// The struct's prefix and namespace come from its first child's name,
							// and WriteContent then writes only fields whose names start with that
							// prefix.
							if( tree.Children.Count > 0 ) // must be at least one for structure
							{
								ImGearMetadataNode childNode = tree.Children[0];
								string name = childNode.Name;
								string contentPrefix = GetPrefix( name );
								string contentNamespace = currNsList.LookupUri( contentPrefix );

								WriteStruct( xmlWriter, tree, contentPrefix, contentNamespace, currNsList );
							}
							bEnd = true;
							break;
						default:
							break;
						}
					}
				}
				else if( node is ImGearMetadataLeaf )
				{
					if( node.Tag == (int)ImGearXMPTagIDs.IGXMP_PropSimpleValue )
					{
						// A simple value with a PropOneValStruct sibling is the struct's main
						// value and is wrapped in rdf:value.
						if( ( (node.Parent as ImGearMetadataTree).Children.GetTree( ImGearXMPTagIDs.IGXMP_PropOneValStruct) ) != null )
						{
							xmlWriter.WriteStartElement( RDFNamespacePrefix, "value", RDFNamespaceURI );
							WriteSimpleValue( xmlWriter, node as ImGearMetadataLeaf );
							xmlWriter.WriteEndElement();
						}
						else
						{
							WriteSimpleValue( xmlWriter, node as ImGearMetadataLeaf );
							bEnd = true;
						}
					}
				}
			}
		}

		/// <summary>
		/// Only string data is written; a leaf holding any other type leaves the element empty.
		/// </summary>
		private static void WriteSimpleValue( XmlWriter xmlWriter, ImGearMetadataLeaf node )
		{
			if( node.Data is string )
			{
				xmlWriter.WriteString( (string)node.Data );
			}
		}

		/// <summary>
		/// Writes rdf:Bag, rdf:Seq or rdf:Alt with one rdf:li per ArrayItem child; other tags
		/// return without writing anything.
		/// </summary>
		private static void WriteArray( XmlWriter xmlWriter, ImGearMetadataTree arrayRoot, NamespaceList nsList ) 
		{
			string name = (arrayRoot.Tag == (int)ImGearXMPTagIDs.IGXMP_PropArrayBag) ? "Bag" :
						(arrayRoot.Tag == (int)ImGearXMPTagIDs.IGXMP_PropArraySeq) ? "Seq" :
						(arrayRoot.Tag == (int)ImGearXMPTagIDs.IGXMP_PropArrayAlt) ? "Alt" : null;
			if (name == null)
			{
				return;
			}
			xmlWriter.WriteStartElement(RDFNamespacePrefix, name, RDFNamespaceURI);
			for( int i = 0; i < arrayRoot.Children.Count; i++ )
			{
				if( ( arrayRoot.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_ArrayItem ) &&
					 ( arrayRoot.Children[i] is ImGearMetadataTree ) )
				{
					ImGearMetadataTree tree = arrayRoot.Children[i] as ImGearMetadataTree;

					xmlWriter.WriteStartElement(RDFNamespacePrefix, "li", RDFNamespaceURI);

					// xml:lang is written before WriteContent so the attribute comes ahead of the
					// item's content.
					ImGearMetadataLeaf lang = tree.Children.LookUp(ImGearXMPTagIDs.IGXMP_Lang) as ImGearMetadataLeaf;
					if( lang != null )
					{
						string langVal = lang.Data as string;
						if( langVal != null )
						{
							xmlWriter.WriteAttributeString( NS_XML, "lang", null, langVal );
						}
					}
					WriteContent( xmlWriter, tree, nsList );

					xmlWriter.WriteEndElement();
				}
			}
			xmlWriter.WriteEndElement();
		}

		/// <summary>
		/// Writes only Field or Group children that are trees, each with the struct's prefix and
		/// namespace.
		/// </summary>
		private static void WriteStruct( XmlWriter xmlWriter, ImGearMetadataTree tmpTree, string attValue, string attMemberNamespace, NamespaceList nsList )
		{
			for( int i = 0; i < tmpTree.Children.Count; i++ )
			{
				if( ( tmpTree.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_Field ) ||
				    ( tmpTree.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_Group ) )
				{
					if( tmpTree.Children[i] is ImGearMetadataTree )
					{
						WriteContent( xmlWriter, tmpTree.Children[i] as ImGearMetadataTree, attValue, attMemberNamespace, nsList );
					}
				}
			}
		}

		/// <summary>
		/// Reverse lookup from URI to prefix: the first Properties child whose PropValue matches
		/// gives its PropName. Returns null when there is no match or the matched entry has no
		/// PropName leaf.
		/// </summary>
		internal static string FindNamespacePrefix( ImGearMetadataTree tree, string name )
		{
			string val = null;
			for( int i = 0; i < tree.Children.Count; ++i )
			{
				if( tree.Children[i].Tag == (int)ImGearXMPTagIDs.IGXMP_Properties )
				{
					if( tree.Children[i] is ImGearMetadataTree )
					{
						ImGearMetadataTree node = (ImGearMetadataTree)tree.Children[i];
						ImGearMetadataLeaf val_leaf = node.Children.LookUp(ImGearXMPTagIDs.IGXMP_PropValue) as ImGearMetadataLeaf;
						if( ( val_leaf.Data as string ) == name )
						{
							val_leaf = node.Children.LookUp(ImGearXMPTagIDs.IGXMP_PropName) as ImGearMetadataLeaf;
							if( val_leaf == null )
							{
								break;
							}
							val = val_leaf.Data as string;
							break;
						}
					}
				}
			}
			return val;
		}

		#endregion

		#region Convertation metadata between XMP and others formats

		/// <summary>
		/// Returns the XMP subtree for the page's host format: a direct tag path for TIF, a
		/// three-level path for PSD, and for JPG the XMP child of the first APP1 segment that has
		/// one. Other formats, or no metadata, give null.
		/// </summary>
		internal static ImGearMetadataTree FindXmpTree( ImGearMetadataHead metaHead )
		{
			if( metaHead.Child == null )
			{
				return null;
			}

			ImGearMetadataTree meta = null;
			switch( metaHead.Child.Format )
			{
			case ImGearMetadataFormats.TIF:
				meta = metaHead.FindNode( new Enum[] { ImGearTIFTagIDs.XMP } ) as ImGearMetadataTree;
				break;
			case ImGearMetadataFormats.PSD:
				meta = metaHead.FindNode( new Enum[] { ImGearPSDTagIDs.IGPSD_BasicMetadata, ImGearPSDTagIDs.IGPSD_ResourceBlock, ImGearPSDTagIDs.IGPSD_XMPMetadata } ) as ImGearMetadataTree;
				break;
			case ImGearMetadataFormats.JPG:
				ImGearMetadataTree jpgTree = metaHead.Child as ImGearMetadataTree;
				for( int i = 0; i < jpgTree.Children.Count; ++i )
				{
					if( jpgTree.Children[i].Tag == (int)ImGearJPEGTagIDs.APP1 )
					{
						if( jpgTree.Children[i] is ImGearMetadataTree )
						{
							ImGearMetadataTree app1 = jpgTree.Children[i] as ImGearMetadataTree;
							ImGearMetadataTree xapMeta = app1.Children.GetTree( ImGearJPEGTagIDs.XMP );
							if( xapMeta != null )
							{
								meta = xapMeta;
								break;
							}
						}
					}
				}
				break;
			default:
				break;
			}

			return meta;
		}

		/// <summary>
		/// Removes any existing XMP subtree and, when xmp is not null, inserts it retagged for the
		/// host format. xmp's own Format and Tag are changed, so the same tree object becomes part
		/// of the host metadata.
		/// </summary>
		internal static void SetXmpTree( ImGearMetadataHead metaHead, ImGearMetadataTree xmp )
		{
			if( metaHead.Child == null )
			{
				ImGearException.ThrowError( ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "This page does not have metadata." );
			}
			ImGearMetadataTree meta = metaHead.Child as ImGearMetadataTree;
			switch( metaHead.Child.Format )
			{
			case ImGearMetadataFormats.TIF:
				meta.Children.Remove( (int)ImGearTIFTagIDs.XMP );
				if( xmp == null )
				{
					break;
				}
				xmp.Format = ImGearMetadataFormats.TIF;
				xmp.Tag = (int)ImGearTIFTagIDs.XMP;
				meta.Children.AddOrdered( xmp );
				break;
			case ImGearMetadataFormats.PSD:
				// EnsurePath returns the resource block for XMP, with the path ensured under the
				// PSD metadata.
				ImGearMetadataTree resources = meta.EnsurePath( new IGMetadataTreeDesc[] { new IGMetadataTreeDesc( ImGearMetadataFormats.PSD, ImGearPSDTagIDs.IGPSD_BasicMetadata ),
				                                  new IGMetadataTreeDesc( ImGearMetadataFormats.PSD, ImGearPSDTagIDs.IGPSD_ResourceBlock, "XMP" ) } );
				resources.Children.Remove( (int)ImGearPSDTagIDs.IGPSD_XMPMetadata );
				if( xmp == null )
				{
					break;
				}
				xmp.Format = ImGearMetadataFormats.PSD;
				xmp.Tag = (int)ImGearPSDTagIDs.IGPSD_XMPMetadata;
				resources.Children.AddOrdered( xmp );
				break;
			case ImGearMetadataFormats.JPG:
				ImGearMetadataTree jpgTree = metaHead.Child as ImGearMetadataTree;
				ImGearMetadataTree app1 = null;
				// Finds the first APP1 segment that holds XMP; the whole segment is removed rather
				// than only its XMP child.
				for( int i = 0; i < jpgTree.Children.Count; ++i )
				{
					if( jpgTree.Children[i].Tag == (int)ImGearJPEGTagIDs.APP1 )
					{
						if( jpgTree.Children[i] is ImGearMetadataTree )
						{
							ImGearMetadataTree newApp1 = jpgTree.Children[i] as ImGearMetadataTree;
							ImGearMetadataTree xapMeta = newApp1.Children.GetTree( ImGearJPEGTagIDs.XMP );
							if( xapMeta != null )
							{
								app1 = newApp1;
								break;
							}
						}
					}
				}
				if( app1 != null )
				{
					jpgTree.Children.Remove( app1 );
				}
				if( xmp != null )
				{
					ImGearMetadataTree xapMeta = new ImGearMetadataTree( ImGearMetadataFormats.JPG, (int)ImGearJPEGTagIDs.APP1 );
					jpgTree.Children.AddOrdered( xapMeta );
					// The namespace string that marks an APP1 segment as XMP in JPEG, stored as
					// the segment header leaf ahead of the packet.
					string nsURI = "http://ns.adobe.com/xap/1.0/";
					ImGearMetadataLeaf hdr = new ImGearMetadataLeaf( ImGearMetadataFormats.JPG,
					                                                 (int)ImGearJPEGTagIDs.IGJPG_XAPMetadataHdr,
					                                                 nsURI, ImGearNativeDataTypes.UINT8, true );
					xapMeta.Children.Add( hdr );
					xmp.Format = ImGearMetadataFormats.JPG;
					xmp.Tag = (int)ImGearJPEGTagIDs.XMP;
					xapMeta.Children.AddOrdered( xmp );
				}
				break;
			default:
				break;
			}
		}

		/// <summary>
		/// Sets dc:format to the MIME type of the given format's filter, or to an empty string when
		/// it has none; nothing changes when the dc:format value leaf is not found.
		/// </summary>
		internal static void SetFormatMimeType( ImGearMetadataTree xmp, ImGearFormats format )
		{
			ImGearMetadataNodeList schemasList = xmp.Children;
			ImGearMetadataLeaf dataLeaf = schemasList.LookUpLeaf( new string[] { "http://purl.org/dc/elements/1.1/", "Properties",
			                                                      "dc:format", "Value" } );
			if( dataLeaf != null )
			{
				IImGearFormat formatObj = ImGearFileFormats.Filters.Get( format );
				string mimeType = formatObj.MIMEType;
				dataLeaf.Data = mimeType == null ? string.Empty : mimeType;
			}
		}

		internal static void RemoveProperty( ImGearMetadataTree xmp, string prefixName, string schema )
		{
			// Example: "tiff" and "ImageWidth" give "tiff:ImageWidth", the group name that is
			// removed.
			string xmpString = string.Format( "{0}:{1}", prefixName, schema );
			xmp.Children.Remove( xmpString );
		}

		/// <summary>
		/// Finds or creates the Group named "prefix:name" directly under xmp and replaces its
		/// simple value leaf.
		/// </summary>
		internal static void SetPropertyValue( ImGearMetadataTree xmp, string prefixName, string schema, string val )
		{
			string xmpString = string.Format( "{0}:{1}", prefixName, schema );
			ImGearMetadataTree node = xmp.Children.GetTree( xmpString );
			if( node == null )
			{
				node = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
				                               (int)ImGearXMPTagIDs.IGXMP_Group, xmpString );
				xmp.Children.Add( node );
			}
			node.Children.AddOrReplace( new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
			                                           (int)ImGearXMPTagIDs.IGXMP_PropSimpleValue, val,
			                                           ImGearNativeDataTypes.UINT8, false ) );
		}

		/// <summary>
		/// Clears the group and rebuilds it as one array of the given type. Example: an int[] {8,
		/// 8, 8} gives three ArrayItem trees, each holding "8".
		/// </summary>
		internal static void SetArrayProperty( ImGearMetadataTree xmp, string prefixName, string schema, Array val, ImGearXMPTagIDs arrayType )
		{
			string xmpString = string.Format( "{0}:{1}", prefixName, schema );
			ImGearMetadataTree node = xmp.Children.GetTree( xmpString );
			if( node == null )
			{
				node = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
				                               (int)ImGearXMPTagIDs.IGXMP_Group, xmpString );
				xmp.Children.Add( node );
			}
			node.Children.Clear();
			ImGearMetadataTree arrayNode = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
			                                                       (int)arrayType );
			node.Children.Add( arrayNode );
			for( int i = 0; i < val.Length; ++i )
			{
				ImGearMetadataTree arrayValueNode = new ImGearMetadataTree( ImGearMetadataFormats.XMP,
				                                                            (int)ImGearXMPTagIDs.IGXMP_ArrayItem );
				arrayNode.Children.Add( arrayValueNode );
				arrayValueNode.Children.Add( new ImGearMetadataLeaf( ImGearMetadataFormats.XMP,
				                                                     (int)ImGearXMPTagIDs.IGXMP_PropSimpleValue,
				                                                     val.GetValue( i ).ToString(),
				                                                     ImGearNativeDataTypes.UINT8, false ) );                                                                           
			}
		}

		/// <summary>
		/// Looks up the leaf for tag among tmpTree's children; a missing leaf or null data removes
		/// the property, otherwise its ToString value is stored.
		/// </summary>
		internal static void UpdateTagInXMP( ImGearMetadataTree tmpTree, ImGearMetadataTree xmp, Enum tag, string schema, string name )
		{
			ImGearMetadataLeaf fill = (tmpTree.Children.LookUp(tag) as ImGearMetadataLeaf);
			if( ( fill == null ) || ( fill.Data == null ) )
			{
				RemoveProperty( xmp, schema, name );
			}
			else
			{
				SetPropertyValue( xmp, schema, name, fill.Data.ToString() );
			}
		}

		internal static void UpdateArrayTagInXMP( ImGearMetadataTree tmpTree, ImGearMetadataTree xmp, Enum tag, string schema, string name, ImGearXMPTagIDs arrayTag )
		{
			ImGearMetadataLeaf fill = (tmpTree.Children.LookUp(tag) as ImGearMetadataLeaf);
			// Any value that is not an Array removes the property instead of storing it.
			if( ( fill == null ) || !( fill.Data is Array ) )
			{
				RemoveProperty( xmp, schema, name);
			}
			else
			{
				SetArrayProperty( xmp, schema, name, fill.Data as Array, arrayTag );
			}
		}

		/// <summary>
		/// Finds the TIFF schema in meta by its URI and its ChildList, then, for each listed tag,
		/// reads the leaf from xmp and writes or removes the matching "tiff:" group in that
		/// ChildList. Returns early when either node is missing.
		/// </summary>
		internal static void CopyTiffProperties( ImGearMetadataTree meta, ImGearMetadataTree xmp )
		{
			ImGearMetadataTree tiff = meta.Children.GetTree( "http://ns.adobe.com/tiff/1.0/" );
			if( tiff == null )
			{
				return;
			}
			ImGearMetadataTree tiffTree = tiff.Children.GetTree( ImGearXMPTagIDs.IGXMP_ChildList );
			if( tiffTree == null )
			{
				return;
			}
			
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.IMAGE_WIDTH, "tiff", "ImageWidth" );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.IMAGE_HEIGHT, "tiff", "ImageLength" );
			UpdateArrayTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.BITS_PER_SAMPLE, "tiff", "BitsPerSample", ImGearXMPTagIDs.IGXMP_PropArraySeq );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.COMPRESSION, "tiff", "Compression" );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.PHOTO_INTERP, "tiff", "PhotometricInterpretation" );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.SAMPLES_PER_PIXEL, "tiff", "SamplesPerPixel" );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.PLANAR_CONFIG, "tiff", "PlanarConfiguration" );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.X_RES, "tiff", "XResolution" );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.Y_RES, "tiff", "YResolution" );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.RES_UNIT, "tiff", "ResolutionUnit" );
			UpdateArrayTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.YCBCR_SUBSAMPLING, "tiff", "YCbCrSubSampling", ImGearXMPTagIDs.IGXMP_PropArraySeq );
			UpdateTagInXMP( xmp, tiffTree, ImGearTIFTagIDs.YCBCR_POS, "tiff", "YCbCrPositioning" );
		}

		/// <summary>
		/// Same pattern as CopyTiffProperties for the Exif schema; ComponentsConfiguration is
		/// stored as a Seq array.
		/// </summary>
		internal static void CopyExifProperties( ImGearMetadataTree meta, ImGearMetadataTree xmp )
		{
			ImGearMetadataTree exif = meta.Children.GetTree( "http://ns.adobe.com/exif/1.0/" );
			if( exif == null )
			{
				return;
			}
			ImGearMetadataTree exifTree = exif.Children.GetTree( ImGearXMPTagIDs.IGXMP_ChildList );
			if( exifTree == null )
			{
				return;
			}
			UpdateTagInXMP( xmp, exifTree, ImGearEXIFTagIDs.IGEXIF_ColorSpace, "exif", "ColorSpace" );
			UpdateTagInXMP( xmp, exifTree, ImGearEXIFTagIDs.IGEXIF_PixelXDimension, "exif", "PixelXDimension" );
			UpdateTagInXMP( xmp, exifTree, ImGearEXIFTagIDs.IGEXIF_PixelYDimension, "exif", "PixelYDimension" );
			UpdateArrayTagInXMP( xmp, exifTree, ImGearEXIFTagIDs.IGEXIF_ComponentsConfiguration, "exif", "ComponentsConfiguration", ImGearXMPTagIDs.IGXMP_PropArraySeq );
		}
		#endregion
	}
}
