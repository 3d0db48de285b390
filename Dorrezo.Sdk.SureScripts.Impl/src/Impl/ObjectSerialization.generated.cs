/*
 * Converts XML elements in one fixed common namespace into SDK common value objects, such as coded
 * values, partial dates, time intervals, identifiers and binary data. Each public ExecuteMap
 * method returns null for a null element; otherwise it creates a fresh object and hands it to the
 * matching protected Map method, which fills it field by field. Fields are found with
 * GetElementsByTagName, which searches all descendants rather than only direct children, and the
 * first match in document order is used. Text fields copy InnerText, integer fields are parsed
 * with Convert.ToInt32, and nested objects recurse through the matching ExecuteMap method.
 * ExecuteMapBinaryData chooses a concrete subclass from the xsi:type attribute. A nested
 * ErrorCodes class builds coded values for connector error conditions.
 */
namespace Dorrezo.Sdk.SureScripts.Impl
{
     using System;
     using System.Xml;
     using System.Xml.XPath;
     using System.Collections.ObjectModel;
     using System.Globalization;

     using Dorrezo.Sdk.Runtime.Spi;
     using Dorrezo.Sdk.SureScripts.Data;

     using Dorrezo.Sdk.Common;
     using Dorrezo.Sdk.Runtime;
     using Dorrezo.Sdk.SureScripts.Impl;
     
     /// <summary>
     /// Holds no state besides constants, so one instance can be reused for many elements. Nested
     /// objects are reached through the virtual ExecuteMap methods: coded value to code system,
     /// date-time to time zone, interval to date-times. An override of one of these methods is
     /// therefore also used when that type appears as a nested field.
     /// </summary>
     public class RuntimeObjectBuilder
     {
          /// <summary>
          /// Namespace and local name of the XML Schema instance type attribute, which
          /// ExecuteMapBinaryData reads to choose a subclass.
          /// </summary>
          private const string XsiNS = "http://www.w3.org/2001/XMLSchema-instance";
          private const string XsiType = "type";
          private const string XsiPrefix = "xsi";
          /// <summary>
          /// Returns null for a null element; otherwise returns a new CodedValue filled by
          /// MapCodedValue, with properties left at their defaults when their child elements are
          /// absent.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.CodedValue ExecuteMapCodedValue(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.CodedValue result = null;
               // Null is the only guard: a non-null element of any name is mapped, because the
               // element's own name and namespace are not checked.
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.CodedValue();
                    MapCodedValue(source, result);
               }
               return result;
          }
        
          /// <summary>
          /// Each property is set only when a matching element exists, so absent children leave the
          /// target's existing values in place rather than clearing them.
          /// </summary>
          protected virtual void MapCodedValue(System.Xml.XmlElement source, Dorrezo.Sdk.Common.CodedValue target)
          {
               
               if (source != null && target != null)
               {
                    // Matches on local name plus namespace at any depth below source, and Item(0)
                    // is the first match in document order; an element with the same name in
                    // another namespace is ignored.
                    System.Xml.XmlNodeList codeList = source.GetElementsByTagName("Code", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (codeList.Count > 0)
                    {
                         System.Xml.XmlNode codeValueNode = codeList.Item(0);
                         // InnerText joins the text of all descendants, so any markup inside Code
                         // is flattened into one string.
                         string codeValue = codeValueNode.InnerText;
                         if(codeValue != null)
                         {
                              target.Code = codeValue;
                         }
                    }
                    
                    // The first System element is mapped as a CodeSystem through the virtual
                    // ExecuteMapCodeSystem, so its SystemId, SystemName and Version fill a
                    // separate object.
                    System.Xml.XmlNodeList systemList = source.GetElementsByTagName("System", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if(systemList.Count > 0)
                    {
                         System.Xml.XmlNode systemNode = systemList.Item(0);
                         System.Xml.XmlElement systemElement = systemNode as System.Xml.XmlElement;
                         if(systemElement != null)
                         {
                              target.System = ExecuteMapCodeSystem(systemElement);
                         }
                         
                    }
                    
               }
          }
        
          /// <summary>
          /// Year, Month and Day are each optional; a PartialDate element holding only Year gives
          /// an object whose Month and Day keep their default values.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.PartialDate ExecuteMapPartialDate(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.PartialDate result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.PartialDate();
                    MapPartialDate(source, result);
               }
               return result;
          }
        
          protected virtual void MapPartialDate(System.Xml.XmlElement source, Dorrezo.Sdk.Common.PartialDate target)
          {
               
               if (source != null && target != null)
               {
                    System.Xml.XmlNodeList yearList = source.GetElementsByTagName("Year", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (yearList.Count > 0)
                    {
                         System.Xml.XmlNode yearValueNode = yearList.Item(0);
                         string yearValue = yearValueNode.InnerText;
                         if(yearValue != null)
                         {
                              // Convert.ToInt32 parses with the current culture's number format.
                              // Text such as ' 12 ' is accepted despite the surrounding
                              // whitespace, while empty or non-numeric text throws
                              // FormatException, and a value outside Int32 throws
                              // OverflowException. No range check is made in this method, so a
                              // Month of 13 reaches the property setter as it is.
                              target.Year = System.Convert.ToInt32(yearValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList monthList = source.GetElementsByTagName("Month", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (monthList.Count > 0)
                    {
                         System.Xml.XmlNode monthValueNode = monthList.Item(0);
                         string monthValue = monthValueNode.InnerText;
                         if(monthValue != null)
                         {
                              target.Month = System.Convert.ToInt32(monthValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList dayList = source.GetElementsByTagName("Day", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (dayList.Count > 0)
                    {
                         System.Xml.XmlNode dayValueNode = dayList.Item(0);
                         string dayValue = dayValueNode.InnerText;
                         if(dayValue != null)
                         {
                              target.Day = System.Convert.ToInt32(dayValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
               }
          }
        
          public virtual Dorrezo.Sdk.Common.PartialDateTime ExecuteMapPartialDateTime(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.PartialDateTime result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.PartialDateTime();
                    MapPartialDateTime(source, result);
               }
               return result;
          }
        
          /// <summary>
          /// Reads the same Year, Month and Day fields as MapPartialDate, plus Hour, Minute,
          /// Second, Millisecond and a nested TimeZone. The two methods are separate copies, so any
          /// change to date parsing has to be made in both.
          /// </summary>
          protected virtual void MapPartialDateTime(System.Xml.XmlElement source, Dorrezo.Sdk.Common.PartialDateTime target)
          {
               
               if (source != null && target != null)
               {
                    // The search covers all descendants, including those inside the TimeZone
                    // element, and whichever Year element comes first in document order is the one
                    // used.
                    System.Xml.XmlNodeList yearList = source.GetElementsByTagName("Year", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (yearList.Count > 0)
                    {
                         System.Xml.XmlNode yearValueNode = yearList.Item(0);
                         string yearValue = yearValueNode.InnerText;
                         if(yearValue != null)
                         {
                              target.Year = System.Convert.ToInt32(yearValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList monthList = source.GetElementsByTagName("Month", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (monthList.Count > 0)
                    {
                         System.Xml.XmlNode monthValueNode = monthList.Item(0);
                         string monthValue = monthValueNode.InnerText;
                         if(monthValue != null)
                         {
                              target.Month = System.Convert.ToInt32(monthValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList dayList = source.GetElementsByTagName("Day", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (dayList.Count > 0)
                    {
                         System.Xml.XmlNode dayValueNode = dayList.Item(0);
                         string dayValue = dayValueNode.InnerText;
                         if(dayValue != null)
                         {
                              target.Day = System.Convert.ToInt32(dayValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    // Hour, Minute, Second and Millisecond follow the same rules as the date
                    // parts: each is optional, parsed with the current culture, and throws on
                    // non-numeric text.
                    System.Xml.XmlNodeList hourList = source.GetElementsByTagName("Hour", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (hourList.Count > 0)
                    {
                         System.Xml.XmlNode hourValueNode = hourList.Item(0);
                         string hourValue = hourValueNode.InnerText;
                         if(hourValue != null)
                         {
                              target.Hour = System.Convert.ToInt32(hourValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList minuteList = source.GetElementsByTagName("Minute", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (minuteList.Count > 0)
                    {
                         System.Xml.XmlNode minuteValueNode = minuteList.Item(0);
                         string minuteValue = minuteValueNode.InnerText;
                         if(minuteValue != null)
                         {
                              target.Minute = System.Convert.ToInt32(minuteValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList secondList = source.GetElementsByTagName("Second", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (secondList.Count > 0)
                    {
                         System.Xml.XmlNode secondValueNode = secondList.Item(0);
                         string secondValue = secondValueNode.InnerText;
                         if(secondValue != null)
                         {
                              target.Second = System.Convert.ToInt32(secondValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList millisecondList = source.GetElementsByTagName("Millisecond", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (millisecondList.Count > 0)
                    {
                         System.Xml.XmlNode millisecondValueNode = millisecondList.Item(0);
                         string millisecondValue = millisecondValueNode.InnerText;
                         if(millisecondValue != null)
                         {
                              target.Millisecond = System.Convert.ToInt32(millisecondValue, NumberFormatInfo.CurrentInfo);
                         }
                    }
                    
                    System.Xml.XmlNodeList timeZoneList = source.GetElementsByTagName("TimeZone", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if(timeZoneList.Count > 0)
                    {
                         System.Xml.XmlNode timeZoneNode = timeZoneList.Item(0);
                         System.Xml.XmlElement timeZoneElement = timeZoneNode as System.Xml.XmlElement;
                         if(timeZoneElement != null)
                         {
                              // Mapped through the virtual ExecuteMapBasicTimeZone, so a subclass
                              // override of that method also applies here.
                              target.TimeZone = ExecuteMapBasicTimeZone(timeZoneElement);
                         }
                         
                    }
                    
               }
          }
        
          /// <summary>
          /// Returns a new UriBinaryData for any non-null element without looking at xsi:type;
          /// ExecuteMapBinaryData is the entry point that chooses between the binary subtypes.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.UriBinaryData ExecuteMapUriBinaryData(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.UriBinaryData result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.UriBinaryData();
                    MapUriBinaryData(source, result);
               }
               return result;
          }
        
          protected virtual void MapUriBinaryData(System.Xml.XmlElement source, Dorrezo.Sdk.Common.UriBinaryData target)
          {
               
               if (source != null && target != null)
               {
                    // The shared BinaryData part is mapped first, and the Uri field that belongs
                    // only to this subtype is mapped after it.
                    MapBinaryData(source, target);
                    System.Xml.XmlNodeList uriList = source.GetElementsByTagName("Uri", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (uriList.Count > 0)
                    {
                         System.Xml.XmlNode uriValueNode = uriList.Item(0);
                         string uriValue = uriValueNode.InnerText;
                         if(uriValue != null)
                         {
                              // System.Uri needs an absolute URI here; relative or malformed text
                              // throws UriFormatException, which propagates out of the whole
                              // mapping.
                              target.Uri = new System.Uri(uriValue);
                         }
                    }
                    
               }
          }
        
          /// <summary>
          /// Root and Extension are copied as raw strings, so any whitespace inside the elements is
          /// kept.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.InstanceIdentifier ExecuteMapInstanceIdentifier(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.InstanceIdentifier result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.InstanceIdentifier();
                    MapInstanceIdentifier(source, result);
               }
               return result;
          }
        
          protected virtual void MapInstanceIdentifier(System.Xml.XmlElement source, Dorrezo.Sdk.Common.InstanceIdentifier target)
          {
               
               if (source != null && target != null)
               {
                    System.Xml.XmlNodeList rootList = source.GetElementsByTagName("Root", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (rootList.Count > 0)
                    {
                         System.Xml.XmlNode rootValueNode = rootList.Item(0);
                         string rootValue = rootValueNode.InnerText;
                         if(rootValue != null)
                         {
                              target.Root = rootValue;
                         }
                    }
                    
                    System.Xml.XmlNodeList extensionList = source.GetElementsByTagName("Extension", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (extensionList.Count > 0)
                    {
                         System.Xml.XmlNode extensionValueNode = extensionList.Item(0);
                         string extensionValue = extensionValueNode.InnerText;
                         if(extensionValue != null)
                         {
                              target.Extension = extensionValue;
                         }
                    }
                    
               }
          }
        
          /// <summary>
          /// Appends to the caller's collection instead of replacing it, so existing items stay in
          /// front. Example: a source holding three InstanceIdentifierCollectionItem elements adds
          /// three new InstanceIdentifier objects in document order. target has to be non-null once
          /// any item is found.
          /// </summary>
          protected virtual void ExecuteMapInstanceIdentifierCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.Common.InstanceIdentifier> target, System.Xml.XmlElement source)
          {
               if (source != null)
               {
                    System.Xml.XmlNodeList collectionItemList = source.GetElementsByTagName("InstanceIdentifierCollectionItem", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    // foreach casts each node to XmlElement; GetElementsByTagName returns only
                    // elements, so the cast holds.
                    foreach(System.Xml.XmlElement element in collectionItemList)
                    {
                         target.Add(ExecuteMapInstanceIdentifier(element));
                    }
               }
          }
        
          /// <summary>
          /// Chooses the concrete subtype from the xsi:type attribute. Example:
          /// xsi:type='cm:UriBinaryData', with cm bound to the common namespace on the element or
          /// an ancestor, splits into 'cm' and 'UriBinaryData', cm resolves to that namespace, and
          /// a UriBinaryData is returned. A missing attribute, an unprefixed type, an unbound
          /// prefix, another namespace or any other local name returns null, so BinaryData itself
          /// is never created.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.BinaryData ExecuteMapBinaryData(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.BinaryData result = null;
               if (source != null)
               {
                    string xsiType = source.GetAttribute(XsiType, XsiNS);
                    if(xsiType != null)
                    {
                         // Only a value with exactly one colon gives two parts; 'a:b:c' gives
                         // three parts and falls through to null.
                         string[] typeParts = xsiType.Split(new char[] {':'});
                         string typeLocal;
                         if(typeParts.Length == 2)
                         {
                              // The prefix is resolved against the element's in-scope namespace
                              // declarations, so the checks below compare namespace URIs, not
                              // prefix text.
                              typeLocal = source.GetNamespaceOfPrefix(typeParts[0]);
                              if(typeLocal != null)
                              {
                                   // Local names are compared with ordinal, case-sensitive
                                   // equality, so 'filebinarydata' is not recognised.
                                   if("http://www.vendor.example/sdk/crs/rt/1_1_0/common".Equals(typeLocal) && typeParts[1].Equals("FileBinaryData"))
                                   {
                                        result = new Dorrezo.Sdk.Common.FileBinaryData();
                                        MapFileBinaryData(source, (Dorrezo.Sdk.Common.FileBinaryData)result);
                                        return result;
                                   }
                              
                              
                              
                                   else if("http://www.vendor.example/sdk/crs/rt/1_1_0/common".Equals(typeLocal) && typeParts[1].Equals("UriBinaryData"))
                                   {
                                        result = new Dorrezo.Sdk.Common.UriBinaryData();
                                        MapUriBinaryData(source, (Dorrezo.Sdk.Common.UriBinaryData)result);
                                        return result;
                                   }
                              
                              
                              }
                         }                                   
                    }
                    
               }
               return result;
          }
        
          protected virtual void MapBinaryData(System.Xml.XmlElement source, Dorrezo.Sdk.Common.BinaryData target)
          {
                    if (source != null)
                    {
                         
                         
                    }
          }
        
          /// <summary>
          /// Begin and End are each optional and are mapped independently as PartialDateTime; no
          /// order between them is checked here.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.TimeInterval ExecuteMapTimeInterval(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.TimeInterval result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.TimeInterval();
                    MapTimeInterval(source, result);
               }
               return result;
          }
        
          protected virtual void MapTimeInterval(System.Xml.XmlElement source, Dorrezo.Sdk.Common.TimeInterval target)
          {
               
               if (source != null && target != null)
               {
                    // The search is descendant-wide, so Begin and End elements are found at any
                    // depth below source, not only as its direct children.
                    System.Xml.XmlNodeList beginList = source.GetElementsByTagName("Begin", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if(beginList.Count > 0)
                    {
                         System.Xml.XmlNode beginNode = beginList.Item(0);
                         System.Xml.XmlElement beginElement = beginNode as System.Xml.XmlElement;
                         if(beginElement != null)
                         {
                              target.Begin = ExecuteMapPartialDateTime(beginElement);
                         }
                         
                    }
                    
                    System.Xml.XmlNodeList endList = source.GetElementsByTagName("End", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if(endList.Count > 0)
                    {
                         System.Xml.XmlNode endNode = endList.Item(0);
                         System.Xml.XmlElement endElement = endNode as System.Xml.XmlElement;
                         if(endElement != null)
                         {
                              target.End = ExecuteMapPartialDateTime(endElement);
                         }
                         
                    }
                    
               }
          }
        
          /// <summary>
          /// Direct entry point that ignores xsi:type; ExecuteMapBinaryData reaches the same
          /// MapFileBinaryData when the type attribute names FileBinaryData.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.FileBinaryData ExecuteMapFileBinaryData(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.FileBinaryData result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.FileBinaryData();
                    MapFileBinaryData(source, result);
               }
               return result;
          }
        
          protected virtual void MapFileBinaryData(System.Xml.XmlElement source, Dorrezo.Sdk.Common.FileBinaryData target)
          {
               
               if (source != null && target != null)
               {
                    // The shared BinaryData part comes first, as in MapUriBinaryData, followed by
                    // the Filename field that belongs only to this subtype.
                    MapBinaryData(source, target);
                    System.Xml.XmlNodeList filenameList = source.GetElementsByTagName("Filename", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (filenameList.Count > 0)
                    {
                         System.Xml.XmlNode filenameValueNode = filenameList.Item(0);
                         string filenameValue = filenameValueNode.InnerText;
                         if(filenameValue != null)
                         {
                              // The file name is copied verbatim as text; no path handling happens
                              // in this method.
                              target.Filename = filenameValue;
                         }
                    }
                    
               }
          }
        
          /// <summary>
          /// Returns a new BasicTimeZone for any non-null element and null otherwise;
          /// MapTimeInterval and MapPartialDateTime reach it through the TimeZone field.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.BasicTimeZone ExecuteMapBasicTimeZone(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.BasicTimeZone result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.BasicTimeZone();
                    MapBasicTimeZone(source, result);
               }
               return result;
          }
        
          protected virtual void MapBasicTimeZone(System.Xml.XmlElement source, Dorrezo.Sdk.Common.BasicTimeZone target)
          {
                    if (source != null)
                    {
                         
                         
                    }
          }
        
          /// <summary>
          /// SystemId, SystemName and Version are optional strings; an element holding only
          /// SystemId yields a CodeSystem whose other two properties keep their defaults.
          /// </summary>
          public virtual Dorrezo.Sdk.Common.CodeSystem ExecuteMapCodeSystem(System.Xml.XmlElement source)
          {
               Dorrezo.Sdk.Common.CodeSystem result = null;
               if (source != null)
               {
                    result = new Dorrezo.Sdk.Common.CodeSystem();
                    MapCodeSystem(source, result);
               }
               return result;
          }
        
          protected virtual void MapCodeSystem(System.Xml.XmlElement source, Dorrezo.Sdk.Common.CodeSystem target)
          {
               
               if (source != null && target != null)
               {
                    System.Xml.XmlNodeList systemIdList = source.GetElementsByTagName("SystemId", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (systemIdList.Count > 0)
                    {
                         System.Xml.XmlNode systemIdValueNode = systemIdList.Item(0);
                         string systemIdValue = systemIdValueNode.InnerText;
                         if(systemIdValue != null)
                         {
                              target.SystemId = systemIdValue;
                         }
                    }
                    
                    System.Xml.XmlNodeList systemNameList = source.GetElementsByTagName("SystemName", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (systemNameList.Count > 0)
                    {
                         System.Xml.XmlNode systemNameValueNode = systemNameList.Item(0);
                         string systemNameValue = systemNameValueNode.InnerText;
                         if(systemNameValue != null)
                         {
                              target.SystemName = systemNameValue;
                         }
                    }
                    
                    System.Xml.XmlNodeList versionList = source.GetElementsByTagName("Version", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    if (versionList.Count > 0)
                    {
                         System.Xml.XmlNode versionValueNode = versionList.Item(0);
                         string versionValue = versionValueNode.InnerText;
                         if(versionValue != null)
                         {
                              target.Version = versionValue;
                         }
                    }
                    
               }
          }
        
          /// <summary>
          /// Same append pattern as the InstanceIdentifier collection, keyed on
          /// CodedValueCollectionItem. Each item goes through ExecuteMapCodedValue, so its nested
          /// System is mapped as well.
          /// </summary>
          protected virtual void ExecuteMapCodedValueCollection(System.Collections.ObjectModel.Collection<Dorrezo.Sdk.Common.CodedValue> target, System.Xml.XmlElement source)
          {
               if (source != null)
               {
                    System.Xml.XmlNodeList collectionItemList = source.GetElementsByTagName("CodedValueCollectionItem", "http://www.vendor.example/sdk/crs/rt/1_1_0/common");
                    foreach(System.Xml.XmlElement element in collectionItemList)
                    {
                         target.Add(ExecuteMapCodedValue(element));
                    }
               }
          }
     }    

     namespace Internal
     {
          /// <summary>
          /// Provides connector error conditions as CodedValue objects that all share one fixed
          /// code system.
          /// </summary>
          internal static class ErrorCodes
          {
               /// <summary>
               /// Builds a new CodeSystem and CodedValue on every call, so two reads of the same
               /// property give separate objects.
               /// </summary>
               private static Dorrezo.Sdk.Common.CodedValue GetErrorCode(string code)
               {
                    var codeSystem = new Dorrezo.Sdk.Common.CodeSystem(
                         "2.16.840.1.113883.3.37.5.9.1.2.3.9",
                         "1.0.0",
                         "SDK SureScripts-Module Errorcodes");

                    return new Dorrezo.Sdk.Common.CodedValue(code, codeSystem);
               }

               /// <summary>
               /// The properties differ only in the code string passed to GetErrorCode; a new error
               /// code means one more property of this form.
               /// </summary>
               public static Dorrezo.Sdk.Common.CodedValue EventServerBindingFailure
               {
                    get { return GetErrorCode("EVT.001"); }
               }

               public static Dorrezo.Sdk.Common.CodedValue OpenSessionFailure
               {
                    get { return GetErrorCode("REG.001"); }
               }
              
               public static Dorrezo.Sdk.Common.CodedValue ApplicationDenied
               {
                    get { return GetErrorCode("REG.002"); }
               }

               public static Dorrezo.Sdk.Common.CodedValue ApplicationVersionDenied
               {
                    get { return GetErrorCode("REG.003"); }
               }

               public static Dorrezo.Sdk.Common.CodedValue ApplicationInformationMissed
               {
                    get { return GetErrorCode("REG.004"); }
               }

               public static Dorrezo.Sdk.Common.CodedValue UpdateRepositoryFailed
               {
                    get { return GetErrorCode("UPD.001"); }
               }
          }
     }
    
}
