/*
 * Carries typed values in SOAP message headers for WCF calls. LoggingHeader is a data contract for
 * a call chain id, a sequence number and a client time. Header<T> wraps any reference type so it
 * can be written to or read from message headers, either those of the current OperationContext or
 * a collection passed in. Every header for a given T uses the name "Header" and a namespace built
 * once from T's full name, so all lookups for one T address a single name and namespace pair. The
 * readers return null on any miss or failure, while Add and the Replace methods throw when the
 * slot is already taken or still empty.
 */
using System;
using System.Runtime.Serialization;
namespace GalraNo.iFX.Contract
{
    [DataContract(Namespace = "GalraNo.iFX.Contract", Name = "LoggingHeader")]
    public class LoggingHeader
    {
        [DataMember]
        public Guid CallChainId { get; set; }

        [DataMember]
        public ulong SequenceNumber { get; set; }

        [DataMember]
        public DateTime ClientTimestamp { get; set; }
    }

}

namespace GalraNo.iFX.Contract
{
    using System.Runtime.Serialization;
    using System;
    using System.Reflection;

    using System.ServiceModel;
    using System.ServiceModel.Channels;

    /// <summary>
    /// Adds header "Header" with namespace "net.clr:{typeName}" into SOAP message.
    /// </summary>
    /// <typeparam name="T">Type for header</typeparam>
    [DataContract(Namespace = "GalraNo.iFX.Contract", Name = "Header")]
    public class Header<T> where T : class
    {
        /// <summary>
        /// Runs once per closed type Header&lt;T&gt;, so each T gets its own pair of static fields.
        /// The name is always "Header", so headers for different T differ only by namespace.
        /// </summary>
        static Header()
        {
            // Removes ".Silverlight" from the type's full name. For a T named A.Silverlight.B the
            // namespace is "net.clr:A.B", the same as for A.B, so a type with that segment and one
            // without it map to the same header.
            TypeNamespace = "net.clr:" + typeof(T).FullName.Replace(".Silverlight", "");
            TypeName = "Header";
        }
        private static bool IsDataContract(Type type)
        {
            object[] attributes = type.GetCustomAttributes(typeof(DataContractAttribute), false);
            return attributes.Length == 1;
        }
        private static string TypeName;
        private static string TypeNamespace;
        /// <summary>
        /// Gets or sets value
        /// </summary>
        [DataMember]
        public T Value
        {
            get;
            // Set only by the constructor, or by the data contract serializer when it reads a
            // header back.
            private set;
        }
        /// <summary>
        /// The parameterless form leaves Value null.
        /// </summary>
        public Header() : this(default(T)) { }
        public Header(T value)
        {
            this.Value = value;
        }
        /// <summary>
        /// Gets the header of incoming message.
        /// </summary>
        public static T Get()
        {
            return GetIncoming();
        }
        /// <summary>
        /// Gets the header of incoming message.
        /// </summary>
        public static T GetIncoming()
        {
            // Outside a WCF operation there is no context, and the method yields null instead of
            // throwing.
            OperationContext operationContext = OperationContext.Current;
            if (operationContext == null || operationContext.IncomingMessageHeaders == null)
            {
                return default(T);
            }
            // Any exception from the lookup or from deserializing the body is swallowed and also
            // yields null. This includes a content mismatch with Header<T> and more than one
            // header with this name and namespace, so callers cannot tell a bad header from a
            // missing one.
            try
            {
                // FindHeader returns -1 when the header is absent; checking the index avoids the
                // exception GetHeader raises for a missing header.
                if (operationContext.IncomingMessageHeaders.FindHeader(TypeName, TypeNamespace) >= 0)
                {
                    return operationContext.IncomingMessageHeaders.GetHeader<Header<T>>(TypeName, TypeNamespace).Value;
                }
                else
                {
                    return default(T);
                }
            }
            catch (Exception)
            {
                return default(T);
            }
        }
        /// <summary>
        /// Gets the header of outgoing message.
        /// </summary>
        public static T GetOutgoing()
        {
            OperationContext operationContext = OperationContext.Current;
            if (operationContext == null || operationContext.OutgoingMessageHeaders == null)
            {
                return default(T);
            }
            return GetOutgoing(operationContext.OutgoingMessageHeaders);
        }
        /// <summary>
        /// Gets the header of outgoing message.
        /// </summary>
        public static T GetOutgoing(MessageHeaders outgoingMessageHeaders)
        {
            // Follows the same null-on-failure rule as GetIncoming, but on the collection passed
            // in. A null collection also ends in the catch and yields null.
            try
            {
                if (outgoingMessageHeaders.FindHeader(TypeName, TypeNamespace) >= 0)
                {
                    return outgoingMessageHeaders.GetHeader<Header<T>>(TypeName, TypeNamespace).Value;
                }
                else
                {
                    return default(T);
                }
            }
            catch (Exception)
            {
                return default(T);
            }
        }
        /// <summary>
        /// Adds the header into outgoing message.
        /// </summary>
        public static void Add(T value)
        {
            // Requires a current OperationContext; without one this line throws
            // NullReferenceException.
            OperationContext operationContext = OperationContext.Current;
            Add(value, operationContext.OutgoingMessageHeaders);
        }
        /// <summary>
        /// Adds the header into outgoing message.
        /// </summary>
        public static void Add(T value, MessageHeaders outgoingMessageHeaders)
        {
            // Refuses a second header for the same T: if the lookup finds one, Add throws
            // InvalidOperationException, and ReplaceOutgoing is the way to overwrite. A
            // MessageHeaderException from the lookup is ignored, and the header is then added.
            bool headerExists = false;
            try
            {
                if (outgoingMessageHeaders.FindHeader(TypeName, TypeNamespace) >= 0)
                {
                    headerExists = true;
                }
            }
            catch (MessageHeaderException)
            {
            }
            if (headerExists)
            {
                throw new InvalidOperationException("A header with name " + TypeName + " and namespace " + TypeNamespace + " already exists in the message.");
            }
            // The value is wrapped in a new Header<T> so the serialized body matches what
            // GetHeader<Header<T>> reads back.
            outgoingMessageHeaders.Add(MessageHeader.CreateHeader(TypeName, TypeNamespace, new Header<T>(value)));
        }
        /// <summary>
        /// Replaces the header of incoming messages, overwriting any header with the same name and namespace.
        /// </summary>
        public static void ReplaceIncoming(T value)
        {
            OperationContext operationContext = OperationContext.Current;
            // Unlike the getters, this does no null check. It needs a current context with
            // incoming headers, and it throws InvalidOperationException when no header for T
            // exists yet.
            int indexOfHeader = operationContext.IncomingMessageHeaders.FindHeader(TypeName, TypeNamespace);
            if (indexOfHeader < 0)
            {
                throw new InvalidOperationException(GetHeaderNotExistsMessage());
            }
            // Removing and re-adding moves the header to the end of the collection; its name and
            // namespace stay the same.
            operationContext.IncomingMessageHeaders.RemoveAt(indexOfHeader);
            operationContext.IncomingMessageHeaders.Add(MessageHeader.CreateHeader(TypeName, TypeNamespace, new Header<T>(value)));
        }
        /// <summary>
        /// Replaces the header of outgoing messages, overwriting any header with the same name and namespace.
        /// </summary>
        public static void ReplaceOutgoing(T value)
        {
            OperationContext operationContext = OperationContext.Current;
            ReplaceOutgoing(value, operationContext.OutgoingMessageHeaders);
        }
        /// <summary>
        /// Replaces the header of outgoing messages, overwriting any header with the same name and namespace.
        /// </summary>
        public static void ReplaceOutgoing(T value, MessageHeaders outgoingMessageHeaders)
        {
            // Counterpart of Add: the header must already exist, or this throws
            // InvalidOperationException.
            int indexOfHeader = outgoingMessageHeaders.FindHeader(TypeName, TypeNamespace);
            if (indexOfHeader < 0)
            {
                throw new InvalidOperationException(GetHeaderNotExistsMessage());
            }
            outgoingMessageHeaders.RemoveAt(indexOfHeader);
            outgoingMessageHeaders.Add(MessageHeader.CreateHeader(TypeName, TypeNamespace, new Header<T>(value)));
        }
        /// <summary>
        /// Copies the header from the incoming to the outgoing headers.
        /// </summary>
        public static void CopyMessageHeader()
        {
            CopyMessageHeader(OperationContext.Current.OutgoingMessageHeaders);
        }
        /// <summary>
        /// Copies the header between the incoming and the given outgoing messages.
        /// </summary>
        public static void CopyMessageHeader(MessageHeaders outgoingMessageHeaders)
        {
            CopyMessageHeader(outgoingMessageHeaders, HeaderCopyDirection.CopyIncomingToOutgoing);
        }
        /// <summary>
        /// Copies the header between the incoming and the given outgoing messages.
        /// </summary>
        public static void CopyMessageHeader(MessageHeaders outgoingMessageHeaders, HeaderCopyDirection direction)
        {
            // Both current values are read before anything changes. The destination's value only
            // decides between Add (absent) and ReplaceOutgoing (present). For example, if the
            // incoming message has a header and the outgoing one has none, Add runs on the
            // outgoing headers.
            T requestHeader = GetIncoming();
            T replyMessageHeaderInit = GetOutgoing(outgoingMessageHeaders);
            if (direction == HeaderCopyDirection.CopyIncomingToOutgoing)
            {
                CopyMessageHeader(requestHeader, replyMessageHeaderInit, outgoingMessageHeaders);
            }
            else if (direction == HeaderCopyDirection.CopyOutgoingToIncoming)
            {
                // The reverse direction passes the incoming header collection to the helper, which
                // calls the outgoing-named methods on whatever collection it is given.
                CopyMessageHeader(replyMessageHeaderInit, requestHeader, OperationContext.Current.IncomingMessageHeaders);
            }
        }
        private static void CopyMessageHeader(T sourceHeader, T destinationHeader, MessageHeaders destinationMessageHeaders)
        {
            // A null source means there is nothing to copy, and the destination is left untouched,
            // including any header it already holds.
            if (sourceHeader != null && destinationMessageHeaders != null)
            {
                if (destinationHeader == null)
                {
                    Add(sourceHeader, destinationMessageHeaders);
                }
                else
                {
                    ReplaceOutgoing(sourceHeader, destinationMessageHeaders);
                }
            }
        }
        public static bool IsIncomingHeaderAlive()
        {
            OperationContext operationContext = OperationContext.Current;
            if (operationContext == null)
            {
                return false;
            }
            // Touching a disposed context or message throws ObjectDisposedException, which is
            // reported as false.
            try
            {
                // When a request message is reachable, its state decides and a closed message
                // counts as not alive. Otherwise the answer is whether the context exposes
                // incoming headers.
                if (operationContext.RequestContext != null && operationContext.RequestContext.RequestMessage != null)
                {
                    return operationContext.RequestContext.RequestMessage.State != MessageState.Closed;
                }
                return operationContext.IncomingMessageHeaders != null;
            }
            catch (ObjectDisposedException)
            {
                return false;
            }
        }
        public static bool IsOutgoingHeaderAlive()
        {
            OperationContext operationContext = OperationContext.Current;
            if (operationContext == null)
            {
                return false;
            }
            try
            {
                return operationContext.OutgoingMessageHeaders != null;
            }
            catch (ObjectDisposedException)
            {
                return false;
            }
        }
        private static bool IsHeaderNotExistsException(Exception exception)
        {
            return exception is MessageHeaderException && exception.Message == GetHeaderNotExistsMessage();
        }
        private static string GetHeaderNotExistsMessage()
        {
            return "There is not a header with name " + TypeName + " and namespace " + TypeNamespace + " in the message.";
        }
    }
}
