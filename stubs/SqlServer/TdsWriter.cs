// Stand-in for SQL Server: the tokens of its replies (TDS 7.4): column metadata, rows, DONE, ERROR, ENVCHANGE,
// LOGINACK, RETURNSTATUS and RETURNVALUE, each value in the TDS type that its .NET type maps to.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace SqlServer
{
    /// <summary>A column of a result: its name and the TDS type its values go in.</summary>
    internal sealed class Column
    {
        public string Name;
        public Type Type;
        public int Size;        // characters or bytes; -1 for (max)
        public byte Scale;      // decimals
    }

    internal sealed class TdsWriter
    {
        // SQL_Latin1_General_CP1_CI_AS: LCID 1033, case and accents ignored for the case, sort id 52.
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

        public const ushort DoneFinal = 0x00, DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;

        private readonly MemoryStream m_Out = new MemoryStream();

        public int Length
        {
            get { return (int)m_Out.Length; }
        }

        public byte[] ToArray()
        {
            return m_Out.ToArray();
        }

        public void Clear()
        {
            m_Out.SetLength(0);
        }

        #region Primitives

        public void Byte(byte b) { m_Out.WriteByte(b); }
        public void Bytes(byte[] b) { m_Out.Write(b, 0, b.Length); }
        public void UShort(int v) { Byte((byte)v); Byte((byte)(v >> 8)); }
        public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
        public void Long(long v) { Bytes(BitConverter.GetBytes(v)); }

        public void BVarChar(string s)
        {
            s = s ?? string.Empty;
            Byte((byte)s.Length);
            Bytes(Encoding.Unicode.GetBytes(s));
        }

        public void USVarChar(string s)
        {
            s = s ?? string.Empty;
            UShort(s.Length);
            Bytes(Encoding.Unicode.GetBytes(s));
        }

        /// <summary>A token with a two-byte length: the body is written by <paramref name="body"/>.</summary>
        private void Sized(byte token, Action<TdsWriter> body)
        {
            var inner = new TdsWriter();
            body(inner);
            byte[] b = inner.ToArray();
            Byte(token);
            UShort(b.Length);
            Bytes(b);
        }

        #endregion

        #region Tokens

        public void EnvChange(byte type, string newValue, string oldValue)
        {
            Sized(0xE3, w => { w.Byte(type); w.BVarChar(newValue); w.BVarChar(oldValue); });
        }

        public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue)
        {
            Sized(0xE3, w =>
            {
                w.Byte(type);
                w.Byte((byte)newValue.Length); w.Bytes(newValue);
                w.Byte((byte)oldValue.Length); w.Bytes(oldValue);
            });
        }

        public void LoginAck(string progName)
        {
            Sized(0xAD, w =>
            {
                w.Byte(1);                                   // SQL_TSQL
                w.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); // TDS 7.4
                w.BVarChar(progName);
                w.Bytes(new byte[] { 12, 0, 0x07, 0xD0 });    // 12.0.2000
            });
        }

        public void Message(bool error, int number, byte state, byte severity, string text, string server, string proc, int line)
        {
            Sized(error ? (byte)0xAA : (byte)0xAB, w =>
            {
                w.Int(number);
                w.Byte(state);
                w.Byte(severity);
                w.USVarChar(text.Length > 4000 ? text.Substring(0, 4000) : text);
                w.BVarChar(server);
                w.BVarChar(proc);
                w.Int(line);
            });
        }

        public void Done(byte token, ushort status, ushort curCmd, long rows)
        {
            Byte(token);
            UShort(status);
            UShort(curCmd);
            Long(rows);
        }

        public void ReturnStatus(int value)
        {
            Byte(0x79);
            Int(value);
        }

        public void ColMetadata(IList<Column> cols)
        {
            Byte(0x81);
            UShort(cols.Count);
            foreach (Column c in cols)
            {
                Int(0);          // user type
                UShort(0x0009);  // nullable, updatability unknown
                TypeInfo(c);
                BVarChar(c.Name);
            }
        }

        public void Row(IList<Column> cols, object[] values)
        {
            Byte(0xD1);
            for (int i = 0; i < cols.Count; i++)
                Value(cols[i], values[i]);
        }

        public void ReturnValue(int ordinal, string name, Column c, object value, bool udf)
        {
            Byte(0xAC);
            UShort(ordinal);
            BVarChar(name);
            Byte(udf ? (byte)0x02 : (byte)0x01);
            Int(0);
            UShort(0x0009);
            TypeInfo(c);
            Value(c, value);
        }

        #endregion

        #region Types and values

        private static bool Is<T>(Column c) { return c.Type == typeof(T); }

        private void TypeInfo(Column c)
        {
            if (Is<int>(c)) { Byte(0x26); Byte(4); }
            else if (Is<long>(c)) { Byte(0x26); Byte(8); }
            else if (Is<short>(c)) { Byte(0x26); Byte(2); }
            else if (Is<byte>(c)) { Byte(0x26); Byte(1); }
            else if (Is<bool>(c)) { Byte(0x68); Byte(1); }
            else if (Is<double>(c)) { Byte(0x6D); Byte(8); }
            else if (Is<float>(c)) { Byte(0x6D); Byte(4); }
            else if (Is<decimal>(c)) { Byte(0x6A); Byte(17); Byte(38); Byte(c.Scale); }
            else if (Is<DateTime>(c)) { Byte(0x6F); Byte(8); }
            else if (Is<TimeSpan>(c)) { Byte(0x29); Byte(7); }
            else if (Is<Guid>(c)) { Byte(0x24); Byte(16); }
            else if (Is<byte[]>(c)) { Byte(0xA5); UShort(c.Size < 0 || c.Size > 8000 ? 0xFFFF : Math.Max(c.Size, 1)); }
            else { Byte(0xE7); UShort(c.Size < 0 || c.Size > 4000 ? 0xFFFF : Math.Max(c.Size, 1) * 2); Bytes(Collation); }
        }

        private void Value(Column c, object v)
        {
            bool isNull = v == null || v is DBNull;
            if (Is<byte[]>(c) || Is<string>(c) || !(Is<int>(c) || Is<long>(c) || Is<short>(c) || Is<byte>(c) || Is<bool>(c) || Is<double>(c)
                || Is<float>(c) || Is<decimal>(c) || Is<DateTime>(c) || Is<TimeSpan>(c) || Is<Guid>(c)))
            {
                byte[] data = isNull ? null : (Is<byte[]>(c) ? (byte[])v : Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)));
                bool max = Is<byte[]>(c) ? (c.Size < 0 || c.Size > 8000) : (c.Size < 0 || c.Size > 4000);
                if (max)
                {
                    if (data == null) { Long(-1); return; }
                    Long(data.Length);
                    if (data.Length > 0) { Int(data.Length); Bytes(data); }
                    Int(0);
                }
                else
                {
                    if (data == null) { UShort(0xFFFF); return; }
                    UShort(data.Length);
                    Bytes(data);
                }
                return;
            }
            if (isNull) { Byte(0); return; }
            if (Is<int>(c)) { Byte(4); Int(Convert.ToInt32(v)); }
            else if (Is<long>(c)) { Byte(8); Long(Convert.ToInt64(v)); }
            else if (Is<short>(c)) { Byte(2); UShort(Convert.ToInt16(v)); }
            else if (Is<byte>(c)) { Byte(1); Byte(Convert.ToByte(v)); }
            else if (Is<bool>(c)) { Byte(1); Byte(Convert.ToBoolean(v) ? (byte)1 : (byte)0); }
            else if (Is<double>(c)) { Byte(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); }
            else if (Is<float>(c)) { Byte(4); Bytes(BitConverter.GetBytes(Convert.ToSingle(v))); }
            else if (Is<decimal>(c)) { Byte(17); DecimalValue(Convert.ToDecimal(v), c.Scale); }
            else if (Is<DateTime>(c)) { Byte(8); DateTimeValue((DateTime)v); }
            else if (Is<TimeSpan>(c)) { Byte(5); long ticks = ((TimeSpan)v).Ticks; for (int i = 0; i < 5; i++) Byte((byte)(ticks >> (8 * i))); }
            else if (Is<Guid>(c)) { Byte(16); Bytes(((Guid)v).ToByteArray()); }
        }

        private void DecimalValue(decimal d, byte scale)
        {
            Byte(d < 0 ? (byte)0 : (byte)1);
            d = Math.Abs(d);
            // The unscaled integer of the value at the column's scale.
            decimal m = decimal.Round(d, scale);
            for (int i = 0; i < scale; i++)
                m *= 10;
            int[] bits = decimal.GetBits(decimal.Truncate(m));
            var buf = new byte[16];
            for (int i = 0; i < 3; i++)
                Array.Copy(BitConverter.GetBytes(bits[i]), 0, buf, 4 * i, 4);
            Bytes(buf);
        }

        private static readonly DateTime s_Epoch = new DateTime(1900, 1, 1);

        private void DateTimeValue(DateTime dt)
        {
            int days = (int)Math.Floor((dt.Date - s_Epoch).TotalDays);
            long ticks300 = (long)Math.Round(dt.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond);
            if (ticks300 >= 300L * 86400)
            {
                days++;
                ticks300 = 0;
            }
            Int(days);
            Int((int)ticks300);
        }

        #endregion
    }
}
