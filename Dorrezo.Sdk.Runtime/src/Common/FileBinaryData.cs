using System;
using System.Xml.Serialization;
using Dorrezo.Sdk.Runtime;

namespace Dorrezo.Sdk.Common
{
   /// <summary>
   /// File based implementation of <see cref="IBinaryData"/>
   /// which can be serialized.
   /// </summary>
   [Serializable]
   public class FileBinaryData : UriBinaryData
   {
      private string _Filename;

      /// <summary>
      /// The filename of this binary data
      /// </summary>
      public string Filename
      {
         get 
         { 
            return _Filename; 
         }
         set 
         { 
            _Filename = value; 
         }
      }

      /// <summary>
      /// <see cref="UriBinaryData.Uri"/>
      /// </summary>
      [XmlIgnore]
      public override Uri Uri
      {
         get 
         {
            return (_Filename != null ? new Uri("file://" + _Filename) : null);
         }
         set 
         {
            // Setting null leaves the filename unchanged rather than clearing it.
            if (value != null)
            {
               if (value.Scheme != "file")
               {
                  throw new ArgumentException(SR.Common_FileBinaryData_UriMustBeFile);
               }
               // LocalPath turns a file Uri back into a local path, so the filename round-trips
               // through Uri in the platform's path form.
               _Filename = value.LocalPath;
            }
         }
      }
   }
}
