namespace GalraNo.RT.ComClient {
  using System;
  using System.Xml.Serialization;
  using System.IO;
  using System.Xml;
  using System.Runtime.Serialization.Formatters.Binary;

  /// <summary>
  /// Serialization utility methods
  /// </summary>
  public static class SerializationUtility {

    /// <summary>
    /// Deserialize an object from a binary stream
    /// </summary>
    /// <param name="data">Binary data</param>
    /// <returns>Object</returns>
    public static object FromBinary(Stream data) {
      BinaryFormatter formatter = new BinaryFormatter();
      return formatter.Deserialize(data);
    }

    /// <summary>
    /// Deserialize an object from binary data
    /// </summary>
    /// <param name="buffer">Binary data</param>
    /// <returns>Object</returns>
    public static object FromBinary(byte[] buffer) {
      return FromBinary(new MemoryStream(buffer));
    }

    /// <summary>
    /// Deserialize an object from xml text
    /// </summary>
    /// <param name="data">Xml text</param>
    /// <param name="type">Type</param>
    /// <returns>Object</returns>
    public static object FromXml(ref string data, Type type) {
      XmlSerializer serializer = new XmlSerializer(type);
      object result = null;

      using (StringReader strR = new StringReader(data)) {
        using (XmlTextReader reader = new XmlTextReader(strR)) {
          reader.XmlResolver = null;
          result = serializer.Deserialize(reader);
        }
      }

      return result;
    }

    /// <summary>
    /// Serialize an object as xml text
    /// </summary>
    /// <param name="obj">Object</param>
    /// <returns>Xml</returns>
    public static string ToXml(object obj) {
      string result = "";
      MemoryStream stm = new System.IO.MemoryStream();

      SerializationUtility.ToXml(obj, stm);
      stm.Position = 0;

      TextReader reader = new StreamReader(stm, true);
      result = reader.ReadToEnd();

      return result;
    }

    /// <summary>
    /// Serialize an object as xml text, and write it to the supplied stream
    /// </summary>
    /// <param name="instance">Instance of a binary serializable object</param>
    /// <param name="data">Stream to write to</param>
    public static void ToXml(object instance, Stream data) {
      XmlSerializer serializer = new XmlSerializer(instance.GetType());

      XmlWriterSettings settings = new XmlWriterSettings();
      settings.Indent = false;
      settings.CheckCharacters = false;
      settings.Encoding = System.Text.Encoding.UTF8;
      settings.OmitXmlDeclaration = true;
      XmlWriter writer = XmlWriter.Create(data, settings);

      serializer.Serialize(writer, instance);
    }

    /// <summary>
    /// Serialize an object as xml text to a file
    /// </summary>
    /// <param name="instance">Instance of a binary serializable object</param>
    /// <param name="fileName">File name</param>
    /// <param name="overwrite">True to overwrite existing file</param>
    public static void ToXml(object instance, string fileName, bool overwrite) {
      FileMode mode;

      if (overwrite)
        mode = FileMode.Create;
      else
        mode = FileMode.CreateNew;

      using (Stream str = new FileStream(fileName, mode, FileAccess.Write)) {
        ToXml(instance, str);
      }
    }
  }
}
