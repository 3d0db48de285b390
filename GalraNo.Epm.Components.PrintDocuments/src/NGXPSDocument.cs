/*
 * Turns a WPF FlowDocument into an in-memory XPS document, and later releases the packages behind
 * such documents. WriteXPS registers each new package in PackageStore under a unique pack URI and
 * returns that URI with the package through XpsPack. Callers keep these pairs in a dictionary
 * keyed by int and pass it to CleanUp, which unregisters and closes them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Linq.Expressions;
using System.Windows.Documents;
using System.Windows.Threading;
using System.Windows.Xps;
using System.Windows.Xps.Packaging;
using System.Windows.Xps.Serialization;
using PdnProperties = GalraNo.Epm.Components.PrintDocuments.Properties.Resources;
namespace GalraNo.Epm.Components.PrintDocuments
{
    internal static class NGXPSDocument
    {


        /// <summary>
        /// A null flowDocument throws ArgumentNullException before any stream or package is
        /// created.
        /// </summary>
        public static XpsDocument WriteXPS(FlowDocument flowDocument, out KeyValuePair<Uri, Package> XpsPack)
        {
            XpsDocument newXpsDocument = null;
            if (flowDocument == null)
                throw new ArgumentNullException("flowDocument", PdnProperties.NGXPSDocument_GetFixedDocumentSequence_The_FlowDocument_cannot_be_null);
            try
            {
                MemoryStream ms = new MemoryStream();
                Package myPackage = Package.Open(ms, FileMode.Create, FileAccess.ReadWrite);
                // A fresh GUID makes each pack URI unique, so several documents can be registered
                // in PackageStore at once without colliding.
                string memoryPackageUriString = "pack://" + Guid.NewGuid().ToString() + ".xps";
                Uri memoryPackageUri = new Uri(memoryPackageUriString);
                // The package must be registered before the XpsDocument is built on
                // memoryPackageUriString, and it stays registered until CleanUp removes it.
                PackageStore.AddPackage(memoryPackageUri, myPackage);

                newXpsDocument = new XpsDocument(myPackage, CompressionOption.SuperFast, memoryPackageUriString);
                using (XpsSerializationManager rsm = new XpsSerializationManager(new XpsPackagingPolicy(newXpsDocument), false))
                {
                    // Serialization goes through the FlowDocument's paginator, so the saved output
                    // is the paginated layout.
                    DocumentPaginator paginatorSource = ((IDocumentPaginatorSource)flowDocument).DocumentPaginator;
                    rsm.SaveAsXaml(paginatorSource);
                }
                XpsPack = new KeyValuePair<Uri, Package>(memoryPackageUri, myPackage);
            }
            catch (Exception err)
            {
                throw err;
            }
            return newXpsDocument;
        }

        /// <summary>
        /// With the default pageNumber of -1, every package is unregistered and closed; otherwise
        /// every entry except the one keyed by pageNumber is. For keys 1, 2 and 3 with pageNumber
        /// 2, packages 1 and 3 are closed, and package 2 stays open and registered.
        /// </summary>
        internal static void CleanUp(ref Dictionary<int, KeyValuePair<Uri, Package>> _XpsDocs,int pageNumber = -1)
        {
            try
            {
                if (_XpsDocs.Any() == false)
                {
                    return;
                }
                foreach (var doc in _XpsDocs)
                {
                    // used when printing individual documents.
                    if (pageNumber != -1)
                    {
                        if (doc.Key != pageNumber)
                        {
                            var item = doc.Value;
                            var pack = item.Value;
                            PackageStore.RemovePackage(item.Key);
                            pack.Close();
                        }

                    }
                    else
                    {
                        var pack = doc.Value.Value;
                        PackageStore.RemovePackage(doc.Value.Key);
                        pack.Close();
                    }

                }
            }
            catch (Exception )
            {

            }
            finally
            {
                // Clear runs on every path, so the dictionary is always empty afterwards, even the
                // entry kept for pageNumber. An exception during removal ends the loop and is
                // discarded.
                _XpsDocs.Clear();
            }
        }
    }
}
