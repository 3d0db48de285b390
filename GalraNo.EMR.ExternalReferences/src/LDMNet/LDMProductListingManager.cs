/*
 * Downloads the LDM product listing XML for a portal and reloads the ldm_fdb_prod_list table from
 * it through LDMDataAccess, returning the number of rows inserted. The table is emptied only after
 * the response has been fetched, parsed and found to contain product elements. A failed download
 * or an empty listing therefore throws and leaves the existing rows in place.
 */
using System;
using System.Linq;
using System.Net;
using System.Xml;
using GalraNo.Data;

namespace GalraNo.EMR.ExternalReferences.LDMNet
{
    public class LDMProductListingManager
    {
        public string ProductListingURL { get; set; }
        public string PortalID { get; set; }

        public LDMProductListingManager(string url, string portalId)
        {
            ProductListingURL = url;
            PortalID = portalId;
        }

        /// <summary>
        /// An optional client is passed to LDMDataAccess so that the truncate and all inserts run
        /// on it; without one, each insert opens its own client. A missing URL or portal ID throws
        /// before any network call.
        /// </summary>
        public int DownloadProductListingData(DatabaseClient dbClient = null)
        {
            if (string.IsNullOrEmpty(ProductListingURL))
                throw new Exception("Product Listing URL is not specified");

            if (string.IsNullOrEmpty(PortalID))
                throw new Exception("Portal ID is not specified");

            // The portal ID is appended as a query parameter: a URL "U" and portal "42" give
            // "U?portalid=42".
            string prodListURL = string.Format("{0}?portalid={1}", ProductListingURL, PortalID);
            string prodListXmlString;
            using (WebClient client = new WebClient())
            {
                prodListXmlString = client.DownloadString(prodListURL);
            }

            if (string.IsNullOrEmpty(prodListXmlString))
                throw new Exception("No response received from URL");

            XmlDocument xmlProds = new XmlDocument();
            // With no resolver, external DTDs and entities in the downloaded text are not fetched
            // while loading.
            xmlProds.XmlResolver = null;
            xmlProds.LoadXml(prodListXmlString);

            // The // path finds response/product elements at any depth.
            XmlNodeList productNodeList = xmlProds.SelectNodes("//response/product");
            if (productNodeList == null || productNodeList.Count == 0)
                throw new Exception("No product data is contained in the resposne");

            LDMDataAccess dataAccess = new LDMDataAccess(dbClient);
            
            //Truncate ldm_fdb_prod_list table before inserting the new data
            dataAccess.TruncateProductListing();

            int productCnt = 0;

            // Products without a non-empty type attribute are skipped, as are empty ndc children.
            // A product with type="eCopay" and ndc values "111", "" and "222" inserts two rows.
            // The type is stored as given, and LDMProductDataManager later recognizes only
            // "ScriptGuide" and "eCopay".
            foreach (XmlNode productListNode in productNodeList)
            {
                string productType;
                if (productListNode.Attributes != null && productListNode.Attributes["type"] != null)
                {
                    productType = productListNode.Attributes["type"].Value;

                    if (!string.IsNullOrEmpty(productType))
                    {
                        XmlNodeList ndcNodes = productListNode.SelectNodes("ndc");
                        if (ndcNodes != null)
                        {
                            foreach (var ntdcElm in
                                ndcNodes.Cast<XmlNode>()
                                        .Select(ndcNode => ndcNode.InnerText)
                                        .Where(ndc => !string.IsNullOrEmpty(ndc)))
                            {
                                dataAccess.AddProductListing(productType, ntdcElm);
                                productCnt++;
                            }
                        }
                    }
                }
            }

            return productCnt;
        }
    }
}
