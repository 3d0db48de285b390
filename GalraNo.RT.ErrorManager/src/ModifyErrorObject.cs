/*
 * Builds and moves lists of ErrorObject entries. AddError appends one entry, taking its text and
 * link from the RTSError table when a row matches the number, and returns a new lazy sequence
 * instead of changing the one passed in. EncodeErrorObject materializes that sequence, writes it
 * with BinaryFormatter and turns the bytes into Base64. DecodeErrorObject turns Base64 back into
 * bytes and keeps them only if DeserializeErrorObject can read at least one entry from them.
 */
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Linq;

namespace GalraNo.RT.ErrorManager
{
    public class ModifyErrorObject : IModifyErrorObject
    {
        /// <summary>
        /// errObj must not be null: Concat throws on a null source, and the catch block calls
        /// Concat again, so that exception leaves the method. Only the first matching row is read.
        /// </summary>
        public IEnumerable<ErrorObject> AddError(IEnumerable<ErrorObject> errObj, int intErrNum, string strErrMsg = "", bool bolAppendMsg = false)
        {
            try
            {
                // Number 0 skips the database and stores strErrMsg as given, with an empty link.
                if (intErrNum != 0)
                {
                    List<SmartParam> parms = new List<SmartParam>();
                    using (DatabaseClient dbCli = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        dbCli.SmartCommandTimeout = 1200;
                        string st = @"SELECT ErrorNumber, ErrorMessage, ErrorLink
                            FROM RTSError where ErrorNumber = @error_num";
                        SmartParam parm = new SmartParam("@error_num", intErrNum);
                        parms.Add(parm);

                        using (SmartDataTable table = new SmartDataTable(st, dbCli, parms.ToArray()))
                        {
                            if (table.Count <= 0)
                            {
                                errObj = errObj.Concat(new[] { new ErrorObject {
                            ErrorNumber = intErrNum,
                            ErrorDescription = strErrMsg,
                            ErrorLink = ""} });
                            }
                            else
                            {
                                // With bolAppendMsg, the stored text and the caller's message are
                                // joined by a colon: stored "Bad payer" and strErrMsg "id 12" give
                                // "Bad payer:id 12". Without it, strErrMsg is ignored.
                                errObj = (bolAppendMsg == false) ?
                                    errObj.Concat(new[] { new ErrorObject {
                            ErrorNumber = intErrNum, 
                            ErrorDescription = table[0]["ErrorMessage"].GetString(),
                            ErrorLink = table[0]["ErrorLink"].GetString()
                        } }) :
                                    errObj.Concat(new[] { new ErrorObject {
                            ErrorNumber = intErrNum, 
                            ErrorDescription = table[0]["ErrorMessage"].GetString() + ":" + strErrMsg,
                            ErrorLink = table[0]["ErrorLink"].GetString()
                        } });
                            }
                        }
                    }
                }
                else
                {
                    errObj = errObj.Concat(new[] { new ErrorObject {
                    ErrorNumber = intErrNum, 
                    ErrorDescription = strErrMsg,
                    ErrorLink = ""} });
                }
            }
            catch (Exception ex)
            {
                // Any failure, such as a database error, falls back to the same entry as a missing
                // row: the caller's message and an empty link.
                errObj = errObj.Concat(new[] { new ErrorObject {
                    ErrorNumber = intErrNum, 
                    ErrorDescription = strErrMsg,
                    ErrorLink = ""} });
            }

            // Each call wraps the sequence in one more deferred Concat; nothing is enumerated
            // until a caller, such as EncodeErrorObject, walks it.
            return errObj;
        }


        /// <summary>
        /// This function takes a list of error objects and returns it serialized as a Base64 string
        /// </summary>
        /// <param name="objErr"></param>
        /// <returns>The encoded string, or an empty string on failure</returns>
        public string EncodeErrorObject(IEnumerable<ErrorObject> objErr)
        {
            StringBuilder sb = new StringBuilder();

            Int64 streamLength = 0;

            try
            {
                IFormatter formatter = new BinaryFormatter();

                using (MemoryStream stream = new MemoryStream())
                {
                    // ToList turns the deferred Concat chain into a concrete List<ErrorObject>.
                    // That is the type the binary form records and the type ErrorObjectBinder
                    // accepts when reading it back.
                    formatter.Serialize(stream, objErr == null ? objErr : objErr.ToList());	// to stream
                    Logger.Trace("ErrorObject Serialized Successfully.  Byte Stream Length = " + Convert.ToString(stream.Length));
                    GC.Collect();
                    // 9999 is a multiple of 3, so each full chunk encodes to Base64 without
                    // padding, and the joined chunks equal the Base64 of the whole stream. For
                    // example, 25,000 bytes are read as 9999, 9999 and 5002 bytes and give 13,332,
                    // 13,332 and 6,672 characters.
                    int chunkSize = 9999;
                    int len = 0;
                    streamLength = stream.Length;
                    // The formatter leaves the position at the end of what it wrote, so the stream
                    // is rewound before reading.
                    stream.Position = 0;
                    byte[] buffer = new byte[chunkSize];

                    while (streamLength > 0)
                    {
                        len = stream.Read(buffer, 0, chunkSize);
                        sb.Append(Convert.ToBase64String(buffer, 0, len));
                        buffer = new byte[chunkSize];
                        streamLength -= len;
                    }
                }

                GC.Collect();
                Logger.Trace("ErrorObject Encoded Successfully.  Encoded Length = " + Convert.ToString(sb.Length));
                return sb.ToString();
            }
            catch (Exception ex)
            {
                // On failure, the error and the memory and length figures go to the logger, the
                // outer and any inner exception overwrite a fixed dump file, and an empty string
                // is returned.
                Logger.Error(string.Format("Error: {0} in {1} - {2}", ex.Message, "ModifyErrorObject", "EncodeErrorObject"));
                Logger.Error(String.Format("--Total memory = " + Convert.ToString(GC.GetTotalMemory(false)) + ", sb.Length = " + Convert.ToString(sb.Length) + ", streamLength = " + Convert.ToString(streamLength) + " in {0} - {1}", "ModifyErrorObject", "EncodeErrorObject"));
                using (StreamWriter dump = new StreamWriter("c:\\RTS\\ErrorObjectEncodeDump.log"))
                {
                    dump.WriteLine("Dump Time: " + DateTime.Now.ToString());
                    dump.WriteLine("----------- Outer Exception -----------  ");
                    dump.WriteLine("SOURCE: " + ex.Source);
                    dump.WriteLine("MESSAGE: " + ex.Message);
                    dump.WriteLine("STACK TRACE: " + ex.StackTrace);
                    if (ex.InnerException != null)
                    {
                        dump.WriteLine("----------- Inner Exception -----------  ");
                        dump.WriteLine("SOURCE: " + ex.InnerException.Source);
                        dump.WriteLine("MESSAGE: " + ex.InnerException.Message);
                        dump.WriteLine("STACK TRACE: " + ex.InnerException.StackTrace);
                    }
                }

                return "";
            }
        }

        /// <summary>
        /// This function takes a Base64 string and returns the decoded byte array
        /// </summary>
        /// <param name="strErrObject"></param>
        /// <returns>The byte array, or null if it holds no error objects or cannot be decoded</returns>
        public byte[] DecodeErrorObject(string strErrObject)
        {
            try
            {
                // The preallocated array is replaced by the result of FromBase64String. A null
                // argument or text that is not valid Base64 throws and ends in the catch block,
                // which returns null.
                Byte[] barray = new Byte[strErrObject.Length];
                barray = System.Convert.FromBase64String(strErrObject);
                Logger.Trace("ErrorObject Decoded Successfully");
                // The bytes are deserialized here only as a check. When DeserializeErrorObject
                // reads no entries, whether from an empty list or from its own failure, null is
                // returned instead of the bytes, and the caller must deserialize the returned
                // bytes again to get the entries.
                if (DeserializeErrorObject(barray).Count() == 0) barray = null;
                return barray;
            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Error: {0} in {1} - {2}", ex.Message, "ModifyErrorObject", "DecodeErrorObject"));
                return null;
            }
        }

        /// <summary>
        /// This function takes a serialized byte array and returns the reconstructed object
        /// </summary>
        /// <param name="byteErrorObject"></param>
        /// <returns>The error objects, or an empty list on failure</returns>
        public IEnumerable<ErrorObject> DeserializeErrorObject(byte[] byteErrorObject)
        {
            // Starts empty, so any failure returns an empty sequence instead of throwing. Failures
            // include a null array, a type refused by ErrorObjectBinder, or bytes that are not a
            // binary-formatted graph.
            IEnumerable<ErrorObject> obj = Enumerable.Empty<ErrorObject> ();
            try
            {
                IFormatter formatter = new BinaryFormatter();
                formatter.Binder = new ErrorObjectBinder();
                using (MemoryStream stream = new MemoryStream(byteErrorObject))
                {
                    obj = (IEnumerable<ErrorObject>)formatter.Deserialize(stream);	// from stream
                    Logger.Trace("ErrorObject Deserialized Successfully");
                }
                return obj;
            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Error: {0} in {1} - {2}", ex.Message, "ModifyErrorObject", "DeserializeErrorObject"));
                return obj;
            }
        }

        /// <summary>
        /// Consulted for each type the formatter resolves. A name that does not resolve, or that
        /// resolves to anything other than ErrorObject, ExtensionDataObject or a type implementing
        /// IEnumerable&lt;ErrorObject&gt;, throws SerializationException and aborts the whole
        /// deserialization.
        /// </summary>
        private sealed class ErrorObjectBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                Type type = Type.GetType(typeName + ", " + assemblyName, false);
                if (type != null && (type == typeof(ErrorObject) || type == typeof(ExtensionDataObject) || typeof(IEnumerable<ErrorObject>).IsAssignableFrom(type)))
                {
                    return type;
                }
                throw new SerializationException("Type not allowed: " + typeName);
            }
        }
    }
}
