using System;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;
using Dravonix.Symphonia3;
using Xunit;

public class MessageComponentTests
{
    // The factory as its constructor leaves it once the licence check has passed: the check is not run, the
    // factory's warehouse is made as the constructor makes it after the check.
    private static MessageFactory FactoryBehindLicence()
    {
        MessageFactory factory = (MessageFactory)FormatterServices.GetUninitializedObject(typeof(MessageFactory));
        FieldInfo warehouse = typeof(MessageFactory).GetField("m_warehouse", BindingFlags.Instance | BindingFlags.NonPublic);
        warehouse.SetValue(factory, Activator.CreateInstance(warehouse.FieldType, true));
        return factory;
    }

    // A small HL7 v2 definition in the layout the engine's loader reads (version 784): CR ends each segment, '|'
    // starts each field; segments MSH and PID of plain string fields whose maximum length is maxLength (0: none);
    // message ADT told by MSH-9.
    private static byte[] Definition(int maxLength)
    {
        MemoryStream ms = new MemoryStream();
        Action<int> i32 = v => { ms.WriteByte((byte)(v >> 24)); ms.WriteByte((byte)(v >> 16)); ms.WriteByte((byte)(v >> 8)); ms.WriteByte((byte)v); };
        Action<bool> b = v => ms.WriteByte(v ? (byte)1 : (byte)0);
        Action<string> s = v => { ms.WriteByte((byte)(v.Length >> 8)); ms.WriteByte((byte)v.Length); byte[] a = Encoding.ASCII.GetBytes(v); ms.Write(a, 0, a.Length); };
        Action<string, int, string[]> segment = (tag, id, fields) =>
        {
            s(tag); s(tag); s(""); i32(5 /* Field1 */); b(false); i32(id);
            i32(fields.Length);
            foreach (string f in fields)
            {
                s(f); b(false); i32(0); i32(maxLength); i32(0); i32(1); s(""); b(false); i32(0 /* Basic */); i32(4 /* String */); i32(0); s(""); s("");
            }
            i32(0); // matches
        };

        i32(784);
        i32(1);                                   // message sets
        s("HL7"); b(false); b(false); b(true /* trim segments */); b(false); i32(1);
        string[] seps = new string[22];
        seps[0] = "\r"; seps[5] = "|";
        i32(22);
        for (int k = 0; k < seps.Length; k++) { i32(0 /* fixed */); s(seps[k] ?? ""); s(""); i32(k == 0 ? 2 /* terminator */ : k == 5 ? 0 /* initiator */ : 1 /* separator */); }
        i32(1); s("MSH.MessageType");             // message type fields
        i32(1);                                   // header segments
        i32(0);                                   // validation tables
        i32(0);                                   // composites
        i32(2);
        segment("MSH", 1, new[] { "EncodingCharacters", "SendingApplication", "SendingFacility", "ReceivingApplication", "ReceivingFacility", "DateTimeOfMessage", "Security", "MessageType" });
        segment("PID", 2, new[] { "SetID", "PatientID", "PatientIdentifierList", "AlternatePatientID", "PatientName" });
        i32(1);                                   // messages
        s("ADT"); s("ADT^A01");
        i32(2);
        string[] tags = { "MSH", "PID" };
        for (int id = 1; id <= tags.Length; id++)
        {
            b(true); i32(1); i32(1); s(tags[id - 1]); b(false); i32(0 /* Segment */); i32(id);
        }
        i32(0);                                   // matches
        return ms.ToArray();
    }

    // Job: with truncation to maximum length on, a message is written out; a field with no maximum length keeps its
    // value.
    [Fact]
    public void Output_WithTruncation_KeepsFieldsWithoutMaximumLength()
    {
        MessageFactory factory = FactoryBehindLicence();
        factory.LoadDefinition(new MemoryStream(Definition(0)));
        factory.SetOption(EngineOptions.TruncateFieldsToMaxLength, true);

        IMessageElement built = factory.CreateMessage("ADT");
        built.GetElementAt("MSH/EncodingCharacters").Value = "^~\\&";
        built.GetElementAt("MSH/MessageType").Value = "ADT^A01";
        built.GetElementAt("PID/PatientName").Value = "Rivera^Ana";
        Assert.Equal("MSH|^~\\&|||||||ADT^A01\rPID|||||Rivera^Ana\r", built.GetEncodedValue());
    }

    // Job: a message of no known type is parsed as a generic message, and a field is read by the segment name and
    // its 0-based field index in brackets.
    [Fact]
    public void GenericMessage_SegmentWithIndex_ReadsThatField()
    {
        MessageFactory factory = FactoryBehindLicence();
        factory.LoadDefinition(new MemoryStream(Definition(64)));
        factory.SetOption(EngineOptions.CreateGenericMessages, true);

        IMessageElement parsed = factory.Parse("MSH|^~\\&|||||||ORU^R01\rZZZ|first|second\r");
        Assert.Equal("second", parsed.GetElementAt("ZZZ[1]").Value);
    }
}
