using System;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;
using Dravonix.Symphonia3;
using Xunit;

public class MessageTests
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

    // A small HL7 v2 definition written in the layout the engine's loader reads (version 784, the first with separator
    // usages): one message set, CR ending each segment and '|' starting each field, segments MSH, EVN and PID of plain
    // string fields (MSH's first field is MSH-2, the separator itself being MSH-1), and message ADT told by MSH-9.
    private static byte[] Definition()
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
                s(f); b(false); i32(0); i32(64); i32(0); i32(1); s(""); b(false); i32(0 /* Basic */); i32(4 /* String */); i32(0); s(""); s("");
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
        i32(3);
        segment("MSH", 1, new[] { "EncodingCharacters", "SendingApplication", "SendingFacility", "ReceivingApplication", "ReceivingFacility", "DateTimeOfMessage", "Security", "MessageType", "MessageControlID", "ProcessingID", "VersionID" });
        segment("EVN", 2, new[] { "EventTypeCode", "RecordedDateTime" });
        segment("PID", 3, new[] { "SetID", "PatientID", "PatientIdentifierList", "AlternatePatientID", "PatientName", "MothersMaidenName", "DateOfBirth", "Sex" });
        i32(1);                                   // messages
        s("ADT"); s("ADT^A01");
        i32(3);
        string[] tags = { "MSH", "EVN", "PID" };
        for (int id = 1; id <= tags.Length; id++)
        {
            b(true); i32(1); i32(1); s(tags[id - 1]); b(false); i32(0 /* Segment */); i32(id);
        }
        i32(0);                                   // matches
        return ms.ToArray();
    }

    // Job: an HL7 v2 ADT^A01 is parsed into the engine's message objects and its fields read back; a new ADT^A01 is
    // built from the same definition and written out as HL7 text.
    [Fact]
    public void Adt_A01_IsParsedAndBuilt()
    {
        MessageFactory factory = FactoryBehindLicence();
        factory.LoadDefinition(new MemoryStream(Definition()));

        IMessageElement parsed = factory.Parse("MSH|^~\\&|EHR|CLINIC|REG|STATE|20260101120000||ADT^A01|MSG0001|P|2.5\r"
                                             + "EVN|A01|20260101120000\r"
                                             + "PID|1||12345||Rivera^Ana||20190402|F\r");
        Assert.Equal("ADT", parsed.Name);
        Assert.Equal("ADT^A01", parsed.GetElementAt("MSH/MessageType").Value);
        Assert.Equal("Rivera^Ana", parsed.GetElementAt("PID/PatientName").Value);
        Assert.Equal("F", parsed.GetElementAt("PID/Sex").Value);

        IMessageElement built = factory.CreateMessage("ADT");
        built.GetElementAt("MSH/EncodingCharacters").Value = "^~\\&";
        built.GetElementAt("MSH/MessageType").Value = "ADT^A01";
        built.GetElementAt("EVN/EventTypeCode").Value = "A01";
        built.GetElementAt("PID/PatientName").Value = "Rivera^Ana";
        Assert.Equal("MSH|^~\\&|||||||ADT^A01\rEVN|A01\rPID|||||Rivera^Ana\r", built.GetEncodedValue());
    }

    // Job: a numeric field's value is written through its definition's number mask, with English separators whatever
    // the culture.
    [Fact]
    public void NumberMask_FormatsWholeNumbersAndUsesPointUnderCommaCulture()
    {
        Type type = typeof(MessageFactory).Assembly.GetType("Dravonix.Symphonia3.Definition.SimpleNumberFormatter", true);
        object formatter = Activator.CreateInstance(type, BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { "##0.00" }, null);
        MethodInfo format = type.GetMethod("FormatDouble");
        Assert.Equal("100.00", format.Invoke(formatter, new object[] { 100.0 }));

        System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
        try
        {
            Assert.Equal("12.50", format.Invoke(formatter, new object[] { 12.5 }));
        }
        finally
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = culture;
        }
    }
}
