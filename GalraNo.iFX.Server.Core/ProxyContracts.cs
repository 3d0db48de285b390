namespace GalraNo.iFX.Contract
{
    /// <summary>Which way Header&lt;T&gt;.CopyMessageHeader copies a header.</summary>
    public enum HeaderCopyDirection
    {
        CopyIncomingToOutgoing,
        CopyOutgoingToIncoming
    }

    /// <summary>User name and password that a proxy sets on its channel factory.</summary>
    public class ServerCredentials
    {
        public ServerCredentials() { }

        public ServerCredentials(string username, string password)
        {
            Username = username;
            Password = password;
        }

        public string Username { get; set; }
        public string Password { get; set; }
    }

    /// <summary>A proxy that adds headers to the messages it sends (HeaderProxyBase).</summary>
    public interface IHeaderProxyBase
    {
        void AddHeader<T>(T header) where T : class;
    }

    /// <summary>Raised by a header proxy before a call so that subscribers add their own headers.</summary>
    public delegate void AddCustomHeaderDelegate(IHeaderProxyBase proxy);
}
