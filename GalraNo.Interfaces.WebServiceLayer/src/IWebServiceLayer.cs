using System.Runtime.InteropServices;

namespace GalraNo.Interfaces.WebServiceLayer
{
    /// <summary>What the interface engine calls on every sender through COM: send one message, or fetch what waits.</summary>
    [ComVisible(true)]
    public interface IWebServiceLayer
    {
        string GetData();

        int SendData(string orderData, ref string error);
    }
}
