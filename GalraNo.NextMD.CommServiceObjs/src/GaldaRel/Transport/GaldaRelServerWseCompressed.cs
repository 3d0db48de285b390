/*
 * Web service proxy subclass that advertises gzip and deflate support on each request and hands
 * every response back as an HttpWebResponseDecompressed built from the request instead of the base
 * response.
 */
using System;
using GalraNo.Core;
using System.Web.Services;
using ICSharpCode.SharpZipLib.Zip;
using System.Net;
using GalraNo.GaldaRel.CommServiceObjs.GaldaRelServerWse;

namespace GalraNo.GaldaRel.Transport {
   class GaldaRelServerWseCompressed : GaldaRelServer {
      protected override System.Net.WebRequest GetWebRequest(System.Uri uri) {
         System.Net.WebRequest webRequest = base.GetWebRequest(uri);

         webRequest.Headers.Add("Accept-Encoding", "gzip, deflate");

         return webRequest;
      }

      protected override WebResponse GetWebResponse(WebRequest request) {
         return new HttpWebResponseDecompressed(request);
      }
   }
}
