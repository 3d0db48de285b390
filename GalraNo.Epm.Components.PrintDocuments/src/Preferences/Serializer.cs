using System;
using System.IO;
using System.Printing;
using System.Runtime.Serialization;

namespace GalraNo.Epm.Components.PrintDocuments.Preferences
{
  /// <summary>
  /// Converts a print ticket to a Base64 string and back, so print settings can be stored as text
  /// and restored later.
  /// </summary>
  internal static class Serializer
  {
    /// <summary>
    /// Serialize an object.
    /// </summary>
    public static string SerializeObject(PrintTicket _printTicket)
    {
      MemoryStream memStream = _printTicket.GetXmlStream();
      try
      {
        return Convert.ToBase64String(memStream.ToArray());
      }
      catch (SerializationException e)
      {
        Console.WriteLine("Failed to serialize. Reason: " + e.Message);
        throw;
      }
    }

    /// <summary>
    /// DeSerialize an object.
    /// </summary>
    /// <param name="base64String"></param>
    /// <returns>The print ticket.</returns>
    public static PrintTicket DeSerializeObject(string base64String)
    {
      byte[] array =   Convert.FromBase64String(base64String);

      MemoryStream stream = new System.IO.MemoryStream(array, 0, array.Length);
      // Add the byte[] to the memory stream.
      stream.Write(array, 0, array.Length);
      // The stream is rewound because the Write above left the position at the end, and
      // PrintTicket reads from the current position.
      stream.Position = 0;

      return new PrintTicket(stream);
    }
  }
}
