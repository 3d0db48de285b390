// Written for the build from its caller (AND, which fetches a linked style sheet): a request for an address
// that the framework's own request for its scheme (http, https, file) answers.
using System;
using System.Net;

namespace SharpVectors.Net
{
    internal sealed class ExtendedHttpWebRequest : WebRequest
    {
        private readonly Uri address;

        public ExtendedHttpWebRequest(Uri address)
        {
            this.address = address;
        }

        public override Uri RequestUri
        {
            get { return this.address; }
        }

        public override WebResponse GetResponse()
        {
            return WebRequest.Create(this.address).GetResponse();
        }
    }
}
