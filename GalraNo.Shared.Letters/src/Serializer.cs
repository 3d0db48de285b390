/*
 * Turns a Letter into a Base64 string and back using BinaryFormatter. SerializeObject writes the
 * object graph into a memory stream and encodes its bytes. DeSerializeObject decodes the string
 * and reads the graph back through LetterTypesBinder, which limits the types the formatter may
 * create.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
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
                // A serialization failure is logged to the console and rethrown, so callers still
                // see it; other exception types pass through without logging.
                Console.WriteLine("Failed to serialize. Reason: " + ex.Message);
                throw;
            }
        }

        public static Letter DeSerializeObject(string base64String)
        {
            // Input that is not valid Base64 throws FormatException before any stream is built.
            byte[] bytes = Convert.FromBase64String(base64String);

            MemoryStream memoryStream = new MemoryStream(bytes, 0, bytes.Length);
            memoryStream.Write(bytes, 0, bytes.Length);
            memoryStream.Position = 0;

            BinaryFormatter binaryFormatter = new BinaryFormatter();
            // The binder must be set before Deserialize runs, because it resolves each type the
            // stream names.
            binaryFormatter.Binder = new LetterTypesBinder();

            return (Letter)binaryFormatter.Deserialize(memoryStream);
        }

        /// <summary>
        /// Binds only the types that SerializeObject writes for a letter, and refuses any other type.
        /// </summary>
        private sealed class LetterTypesBinder : SerializationBinder
        {
            /// <summary>
            /// A new member type stored in a Letter has to be listed here, or reading a letter that
            /// holds it will throw.
            /// </summary>
            private static readonly Type[] LetterTypes =
            {
                typeof(Letter),
                typeof(LetterPageSetup),
                typeof(List<Utilities.AliasToken>),
                typeof(Utilities.AliasToken),
                typeof(List<DataRepositoryModel>),
                typeof(DataRepositoryModel)
            };

            public override Type BindToType(string assemblyName, string typeName)
            {
                foreach (Type letterType in LetterTypes)
                {
                    // Only the full type name is compared, and assemblyName is ignored.
                    if (letterType.FullName == typeName)
                    {
                        return letterType;
                    }
                }

                throw new SerializationException("A stored letter holds a type that is not part of a letter: " + typeName);
            }
        }
    }
}
