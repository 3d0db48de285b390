/*
 * Serializes SureScripts connector requests through the inherited mapping, then trims the XML
 * afterwards for three outgoing message kinds. Each override lets the base class build the
 * document and passes it to CleanTransportDetail. That method finds the first element whose local
 * name is TransportDetail, ignoring case, and deletes every element child except MessageId and
 * RelatesToMessageId. Every other message mapping passes through unchanged.
 */
namespace Dorrezo.Sdk.SureScripts.Impl.Internal
{
     using System.Xml;
     using System.Xml.XPath;
     using System.Collections;
     using System.Collections.Generic;
     using System.Globalization;

     using Dorrezo.Sdk.Runtime.Spi;
     using Dorrezo.Sdk.SureScripts.Data;
     
     using Dorrezo.Sdk.Common;
     using Dorrezo.Sdk.Runtime;
     using Dorrezo.Sdk.SureScripts.Impl;

     internal class SscObjectSerialization : ObjectSerialization
     {
          /// <summary>
          /// Registers three namespace prefix pairs with the base class during construction, so
          /// they are in place before any Map method on this instance runs.
          /// </summary>
          public SscObjectSerialization(ILscContext context)
               : base(context)
          {
               AddNSPrefixReplacement("rootsurescripts", "ssc");
               AddNSPrefixReplacement("rootsurescriptsdata", "dt");
               AddNSPrefixReplacement("icwsdkcommon", "cm");
          }

     #region private methods

          /// <summary>
          /// Edits the given document in place and returns nothing; if no TransportDetail element
          /// is found, the document is left as it was.
          /// </summary>
          private static void CleanTransportDetail(IXPathNavigable xpath)
          {

               // Names are compared with the current culture and case ignored, so
               // 'transportdetail' and 'TransportDetail' both match.
               CompareInfo compInfo = CultureInfo.CurrentCulture.CompareInfo;

               string xpathTransportDetailType = typeof(TransportDetail).Name;
               XPathNavigator nav = xpath.CreateNavigator();
               XPathNavigator selectSingleNode = null;

               // A forward-only reader scans the subtree only to learn the element's prefixed name
               // and namespace; the node itself is then selected through the navigator, which is
               // what allows deletion.
               XmlReader xmlReader = nav.ReadSubtree();
               if (xmlReader != null)
               {
                    while (xmlReader.Read())
                    {
                         if (compInfo.Compare(xmlReader.LocalName, xpathTransportDetailType, CompareOptions.IgnoreCase) == 0)
                         {
                              // Keeps the qualified name, for example 'dt:TransportDetail', so the
                              // XPath below carries the same prefix that is bound in the namespace
                              // manager.
                              xpathTransportDetailType = xmlReader.Name;

                              XmlNamespaceManager namespaceManager = new XmlNamespaceManager(xmlReader.NameTable);
                              namespaceManager.AddNamespace(xmlReader.Prefix, xmlReader.NamespaceURI);

                              // The reader is closed and the loop is left at the first match, so
                              // any later TransportDetail elements are not touched.
                              xmlReader.Close();

                              // '//' searches the whole document, so this returns the first
                              // element with that prefixed name in document order.
                              selectSingleNode = nav.SelectSingleNode("//" + xpathTransportDetailType, namespaceManager);

                              break;
                         }
                    }
                    if (selectSingleNode != null)
                    {
                         // Nodes are gathered first and deleted afterwards, so nothing is removed
                         // while the iterator is still walking. Example: for children MessageId,
                         // A, RelatesToMessageId, B, the stack receives A and B, B and A are
                         // deleted, and the two ids remain.
                         Stack<XPathNavigator> stackToCleanTransportDetail = new Stack<XPathNavigator>();

                         XPathNodeIterator itr = selectSingleNode.SelectChildren(XPathNodeType.Element);
                         while (itr.MoveNext())
                         {
                              if (compInfo.Compare(itr.Current.LocalName, "MessageId", CompareOptions.IgnoreCase) != 0
                                   && compInfo.Compare(itr.Current.LocalName, "RelatesToMessageId", CompareOptions.IgnoreCase) != 0)
                              {
                                   // CreateNavigator takes a copy because the iterator moves its
                                   // Current object on each MoveNext.
                                   stackToCleanTransportDetail.Push(itr.Current.CreateNavigator());
                              }

                         }
                         while (stackToCleanTransportDetail.Count > 0)
                         {
                              // DeleteSelf needs an editable navigator; a read-only one throws
                              // NotSupportedException.
                              stackToCleanTransportDetail.Pop().DeleteSelf();
                         }
                    }

               }
          }
     #endregion

     #region public methods

          /// <summary>
          /// Same pattern in all three overrides: the base mapping runs first, then the returned
          /// document is trimmed in place and returned.
          /// </summary>
          public override IXPathNavigable MapDirectoryServiceGetDirectoryDownloadUrlMessage(IDirectoryService service, DirectoryDownloadQuery query)
          {

               IXPathNavigable result = base.MapDirectoryServiceGetDirectoryDownloadUrlMessage(service, query);
               CleanTransportDetail(result);
               return result;
          }


          public override IXPathNavigable MapPharmacyServiceSendRefillRequestMessage(IPharmacyService service, RefillRequest refillReq)
          {
               IXPathNavigable result = base.MapPharmacyServiceSendRefillRequestMessage(service, refillReq);
               CleanTransportDetail(result);
               return result;
          }

          public override IXPathNavigable MapPrescriberServiceSendPrescriptionMessage(IPrescriberService service, Prescription prescription)
          {
               IXPathNavigable result = base.MapPrescriberServiceSendPrescriptionMessage(service, prescription);
               CleanTransportDetail(result);
               return result;

          }

     #endregion
     }
}
