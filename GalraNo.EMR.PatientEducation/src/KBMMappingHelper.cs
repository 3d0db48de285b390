/*
 * Reads an XML mapping file into a list of topic records that each pair a source document with a
 * destination document. The constructor does all the work: it loads the file, takes every Row
 * element, copies its child element texts into a MappingInfo through NodeValue, and normalises the
 * destination file name. Any failure surfaces as one wrapped exception.
 */
using System;
using System.Collections.Generic;
using System.Xml;


namespace GalraNo.EMR.PatientEducation
{
   public  class KBMMappingHelper
   {
       public KBMMappingHelper(string filename)
       {
           try
           {
               Topics = new List<MappingInfo>();

               Filename = filename;

               XmlDocument xDoc = new XmlDocument();
               // Without a resolver the document does not fetch external resources such as
               // referenced DTDs or entities during Load.
               xDoc.XmlResolver = null;
               xDoc.Load(Filename);

               // The double slash matches Row elements at any depth, not only under the root.
               XmlNodeList nodeList = xDoc.SelectNodes("//Row");
               foreach (XmlNode node in nodeList)
               {
                   MappingInfo topic = new MappingInfo();

                   topic.templateName = NodeValue(node, "Template_Name");
                   topic.srcCategory = NodeValue(node, "McKesson_Category");
                   topic.srcDocTitle = NodeValue(node, "Mckesson_Title");
                   topic.srcFilename = NodeValue(node, "McKesson_Filename");

                   topic.destDocTitle = NodeValue(node, "Healthwise_Title");
                   topic.destFilename = NodeValue(node, "Healthwise_DocID");

                   //Append '_en-us.html' to file name if not exists
                   if (!topic.destFilename.EndsWith("_en-us.html"))
                   {
                       // Drops a bare suffix before re-adding it, so "abc123" and
                       // "abc123en-us.html" both become "abc123_en-us.html", and a missing ID
                       // becomes "_en-us.html".
                       topic.destFilename = topic.destFilename.Replace("en-us.html", "");
                       topic.destFilename += "_en-us.html";
                   }


                   Topics.Add(topic);
               }
           }
           catch (Exception ex)
           {
               throw new Exception("Failed to parse KBM mapping XML file", ex);
           }

       }

       private string NodeValue(XmlNode node, string nodeName)
       {
           try
           {
               XmlNode cNode = node.SelectSingleNode(nodeName);

               if (cNode == null)
               {
                   // A missing child yields an empty string rather than null, so the parsed fields
                   // are never null.
                   return string.Empty;
               }

               return cNode.InnerText;
           }
           catch (Exception ex)
           {
               throw new Exception("Fail to get value for Node: " + nodeName, ex);
           }
           
       }
       public string Filename { get; protected set; }
       public List<MappingInfo> Topics { get; protected set; }
   }

   /// <summary>
   /// Holds one mapping row; templateId and destCategory are not filled by the parser.
   /// </summary>
   public class MappingInfo
   {
       public string templateId;
       public string templateName;
       public string srcCategory;
       public string srcDocTitle;
       public string srcFilename;
       public string destCategory;
       public string destDocTitle;
       public string destFilename;       
   }


}
