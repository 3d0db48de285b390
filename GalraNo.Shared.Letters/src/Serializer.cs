using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace GalraNo.Shared.Letters
{
    internal static class Serializer
    {
        public static string SerializeObject(Letter letter)
        {
            MemoryStream memoryStream = new MemoryStream();

            BinaryFormatter binaryFormatter = new BinaryFormatter();

            try
            {
                binaryFormatter.Serialize(memoryStream, letter);

                memoryStream.Flush();

                memoryStream.Position = 0;

                return Convert.ToBase64String(memoryStream.ToArray());
            }
            catch (System.Runtime.Serialization.SerializationException ex)
            {
                Console.WriteLine("Failed to serialize. Reason: " + ex.Message);
                throw;
            }
        }

        public static Letter DeSerializeObject(string base64String)
        {
            byte[] bytes = Convert.FromBase64String(base64String);

            MemoryStream memoryStream = new MemoryStream(bytes, 0, bytes.Length);
            memoryStream.Write(bytes, 0, bytes.Length);
            memoryStream.Position = 0;

            BinaryFormatter binaryFormatter = new BinaryFormatter();

            return (Letter)binaryFormatter.Deserialize(memoryStream);
        }
    }
}
