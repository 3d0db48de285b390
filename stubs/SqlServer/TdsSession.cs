// Stand-in for SQL Server: one client connection. It speaks TDS 7.4 as Mono's SqlClient does (PRELOGIN without
// encryption, LOGIN7, SQL batches, RPC: sp_executesql, sp_prepexec/sp_prepare/sp_execute/sp_unprepare and
// procedures by name with output parameters and return status, transaction manager requests, attention), and runs
// each statement, translated by TSql, on its own connection to the local PostgreSQL (ODBC), returning its rows, row
// counts, output values and errors.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Globalization;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServer
{
    internal sealed class TdsSession
    {
        /// <summary>A line on the console; a console that is gone (its reader ended) loses it and the session goes on.</summary>
        private static void Log(string line)
        {
            try
            {
                Console.WriteLine(line);
            }
            catch (System.IO.IOException)
            {
            }
        }

        private sealed class Param
        {
            public string Name;       // without @
            public object Value;
            public Type Type;
            public bool Output;
            public bool Default;
            public int Size;
            public byte Scale;
        }

        private sealed class Prepared
        {
            public string Text;
        }

        private sealed class SqlError : Exception
        {
            public readonly int Number;
            public readonly bool Fatal;
            public SqlError(int number, string message, bool fatal) : base(message) { Number = number; Fatal = fatal; }
        }

        private const byte Batch = 0x01, Rpc = 0x03, Reply = 0x04, Attention = 0x06, Tm = 0x0E, Login7 = 0x10, PreLogin = 0x12;
        private const byte Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF;
        private const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5;

        private static readonly Encoding s_Ansi = GetAnsi();

        private readonly TcpClient m_Client;
        private readonly NetworkStream m_Stream;
        private readonly string m_Dsn;
        private readonly int m_Spid;
        private int m_PacketSize = 4096;
        private OdbcConnection m_Db;
        private bool m_InTx;
        private long m_TxId;
        private string m_Database = string.Empty;
        private bool m_NoCount, m_FmtOnly;
        private long m_RowCount;
        private int m_Error;
        private readonly Dictionary<int, Prepared> m_Prepared = new Dictionary<int, Prepared>();
        private int m_NextHandle = 1;
        private readonly TdsWriter m_W = new TdsWriter();

        public TdsSession(TcpClient client, string dsn, int spid)
        {
            m_Client = client;
            m_Stream = client.GetStream();
            m_Dsn = dsn;
            m_Spid = spid;
        }

        private static Encoding GetAnsi()
        {
            try { return Encoding.GetEncoding(1252); }
            catch (Exception) { return Encoding.GetEncoding(28591); }
        }

        public void Run()
        {
            try
            {
                while (true)
                {
                    byte status;
                    byte type;
                    byte[] payload = ReadMessage(out type, out status);
                    if (payload == null)
                        return;
                    if ((status & 0x18) != 0)
                        ResetSession();
                    m_W.Clear();
                    bool keep = true;
                    switch (type)
                    {
                        case PreLogin: OnPreLogin(); break;
                        case Login7: keep = OnLogin(payload); break;
                        case Batch: OnBatch(payload); break;
                        case Rpc: OnRpc(payload); break;
                        case Tm: OnTransaction(payload); break;
                        case Attention: m_W.Done(Done, TdsWriter.DoneAttn, 0, 0); break;
                        default:
                            m_W.Message(true, 4002, 1, 16, "The incoming tabular data stream (TDS) protocol stream is incorrect.", ServerName, string.Empty, 0);
                            m_W.Done(Done, TdsWriter.DoneError, 0, 0);
                            break;
                    }
                    if (m_W.Length > 0)
                        Send(m_W.ToArray());
                    if (!keep || m_Db == null && type != PreLogin)
                        return;
                }
            }
            catch (IOException)
            {
            }
            catch (ObjectDisposedException)
            {
            }
            catch (Exception e)
            {
                // The database connection was lost (or the session failed otherwise): the client's connection
                // ends with it, as when SQL Server ends a session.
                Log("[" + m_Spid + "] session ended: " + e.Message);
            }
            finally
            {
                Close();
            }
        }

        private void Close()
        {
            try { m_Client.Close(); } catch (Exception) { }
            if (m_Db != null)
            {
                try { m_Db.Dispose(); } catch (Exception) { }
                m_Db = null;
            }
        }

        private string ServerName
        {
            get { return Environment.MachineName; }
        }

        #region Packets

        private byte[] ReadMessage(out byte type, out byte status)
        {
            type = 0;
            status = 0;
            var body = new MemoryStream();
            var header = new byte[8];
            bool first = true;
            while (true)
            {
                if (!ReadFully(header, 8))
                    return null;
                if (first)
                {
                    type = header[0];
                    status = header[1];
                    first = false;
                }
                int length = (header[2] << 8) | header[3];
                var data = new byte[length - 8];
                if (!ReadFully(data, data.Length))
                    return null;
                body.Write(data, 0, data.Length);
                if ((header[1] & 0x01) != 0)
                    return body.ToArray();
            }
        }

        private bool ReadFully(byte[] buffer, int count)
        {
            int read = 0;
            while (read < count)
            {
                int n = m_Stream.Read(buffer, read, count - read);
                if (n <= 0)
                    return false;
                read += n;
            }
            return true;
        }

        private void Send(byte[] data)
        {
            int max = m_PacketSize - 8;
            int offset = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - offset);
                bool last = offset + n >= data.Length;
                var packet = new byte[n + 8];
                packet[0] = Reply;
                packet[1] = last ? (byte)1 : (byte)0;
                packet[2] = (byte)((n + 8) >> 8);
                packet[3] = (byte)(n + 8);
                packet[4] = (byte)(m_Spid >> 8);
                packet[5] = (byte)m_Spid;
                packet[6] = id++;
                Array.Copy(data, offset, packet, 8, n);
                m_Stream.Write(packet, 0, packet.Length);
                offset += n;
            } while (offset < data.Length);
        }

        #endregion

        #region Login

        private void OnPreLogin()
        {
            // VERSION, ENCRYPTION (not supported: the login and what follows go unencrypted), INSTOPT, THREADID, MARS.
            var options = new[] { new byte[] { 12, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            int offset = options.Length * 5 + 1;
            for (int i = 0; i < options.Length; i++)
            {
                m_W.Byte((byte)i);
                m_W.Byte((byte)(offset >> 8)); m_W.Byte((byte)offset);
                m_W.Byte((byte)(options[i].Length >> 8)); m_W.Byte((byte)options[i].Length);
                offset += options[i].Length;
            }
            m_W.Byte(0xFF);
            foreach (byte[] o in options)
                m_W.Bytes(o);
        }

        private bool OnLogin(byte[] p)
        {
            int packetSize = BitConverter.ToInt32(p, 8);
            Func<int, string> str = at =>
            {
                int off = BitConverter.ToUInt16(p, at), len = BitConverter.ToUInt16(p, at + 2);
                return len == 0 ? string.Empty : Encoding.Unicode.GetString(p, off, len * 2);
            };
            string user = str(40);
            int pwOff = BitConverter.ToUInt16(p, 44), pwLen = BitConverter.ToUInt16(p, 46);
            var pw = new byte[pwLen * 2];
            for (int i = 0; i < pw.Length; i++)
            {
                byte b = (byte)(p[pwOff + i] ^ 0xA5);
                pw[i] = (byte)((b << 4) | (b >> 4));
            }
            string password = Encoding.Unicode.GetString(pw);
            string database = str(68);
            var cs = new OdbcConnectionStringBuilder();
            cs["DSN"] = m_Dsn;
            if (database.Length > 0)
                cs["Database"] = database;
            cs["UID"] = user;
            cs["PWD"] = password;
            cs["BoolsAsChar"] = "0";
            try
            {
                m_Db = new OdbcConnection(cs.ConnectionString);
                m_Db.Open();
                m_Database = m_Db.Database;
            }
            catch (OdbcException)
            {
                if (m_Db != null)
                    m_Db.Dispose();
                m_Db = null;
                m_W.Message(true, 18456, 1, 14, "Login failed for user '" + user + "'.", ServerName, string.Empty, 1);
                m_W.Done(Done, TdsWriter.DoneError, 0, 0);
                return false;
            }
            try
            {
                // GETDATE() and the like give this machine's local time, as a server on it would.
                string zone = TimeZoneInfo.Local.Id;
                if (!string.IsNullOrEmpty(zone) && zone.Contains("/"))
                    NonQuery("SET TIME ZONE '" + zone.Replace("'", "''") + "'");
            }
            catch (OdbcException)
            {
            }
            if (packetSize >= 512 && packetSize <= 32767)
                m_PacketSize = packetSize;
            m_W.EnvChange(1, m_Database, "master");
            m_W.EnvChangeBytes(7, TdsWriter.Collation, new byte[0]);
            m_W.EnvChange(2, "us_english", string.Empty);
            m_W.LoginAck("Microsoft SQL Server");
            m_W.EnvChange(4, m_PacketSize.ToString(CultureInfo.InvariantCulture), "4096");
            m_W.Done(Done, TdsWriter.DoneFinal, 0, 0);
            return true;
        }

        private void ResetSession()
        {
            if (m_InTx)
            {
                m_InTx = false;
                try { NonQuery("ROLLBACK"); } catch (Exception) { }
            }
            m_NoCount = false;
            m_FmtOnly = false;
            m_Prepared.Clear();
        }

        #endregion

        #region Requests

        private static int SkipHeaders(byte[] p)
        {
            return BitConverter.ToInt32(p, 0);
        }

        private void OnBatch(byte[] p)
        {
            int at = SkipHeaders(p);
            string text = Encoding.Unicode.GetString(p, at, p.Length - at);
            RunText(text, new List<Param>(), false);
            m_W.Done(Done, TdsWriter.DoneFinal, 0, 0);
        }

        private void OnTransaction(byte[] p)
        {
            int at = SkipHeaders(p);
            int request = BitConverter.ToUInt16(p, at);
            at += 2;
            try
            {
                switch (request)
                {
                    case 5:
                        Begin(Isolation(p[at]));
                        break;
                    case 7:
                    case 8:
                        {
                            string name = BVarChar(p, ref at);
                            byte flags = p[at++];
                            if (request == 8 && name.Length > 0)
                            {
                                NonQuery("ROLLBACK TO SAVEPOINT " + Quote(name));
                                break;
                            }
                            End(request == 7);
                            if ((flags & 1) != 0)
                                Begin(Isolation(p[at]));
                            break;
                        }
                    case 9:
                        NonQuery("SAVEPOINT " + Quote(BVarChar(p, ref at)));
                        break;
                    default:
                        throw new SqlError(8509, "Distributed transactions are not supported.", false);
                }
            }
            catch (SqlError e)
            {
                if (e.Fatal)
                    throw;
                Error(e.Number, e.Message);
                m_W.Done(Done, TdsWriter.DoneError, 0, 0);
                return;
            }
            catch (OdbcException e)
            {
                SqlError s = Map(e);
                if (s.Fatal)
                    throw s;
                Error(s.Number, s.Message);
                m_W.Done(Done, TdsWriter.DoneError, 0, 0);
                return;
            }
            m_W.Done(Done, TdsWriter.DoneFinal, 0, 0);
        }

        private static IsolationLevel Isolation(byte level)
        {
            switch (level)
            {
                case 1: return IsolationLevel.ReadUncommitted;
                case 3: return IsolationLevel.RepeatableRead;
                case 4: return IsolationLevel.Serializable;
                case 5: return IsolationLevel.Snapshot;
                default: return IsolationLevel.ReadCommitted;
            }
        }

        /// <summary>
        /// A transaction is PostgreSQL's own (BEGIN/COMMIT/ROLLBACK on the session's connection, which otherwise
        /// commits each statement), its descriptor the count of transactions begun.
        /// </summary>
        private void Begin(IsolationLevel level)
        {
            if (m_InTx)
                return;
            string iso = level == IsolationLevel.Serializable ? "SERIALIZABLE" : level == IsolationLevel.RepeatableRead || level == IsolationLevel.Snapshot ? "REPEATABLE READ" : "READ COMMITTED";
            NonQuery("BEGIN ISOLATION LEVEL " + iso);
            m_InTx = true;
            m_TxId++;
            m_W.EnvChangeBytes(8, BitConverter.GetBytes(m_TxId), new byte[0]);
        }

        private void End(bool commit)
        {
            if (!m_InTx)
                throw new SqlError(3902, commit ? "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION."
                    : "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", false);
            m_InTx = false;
            NonQuery(commit ? "COMMIT" : "ROLLBACK");
            m_W.EnvChangeBytes(commit ? (byte)9 : (byte)10, new byte[0], BitConverter.GetBytes(m_TxId));
        }

        private void OnRpc(byte[] p)
        {
            int at = SkipHeaders(p);
            int nameLen = BitConverter.ToUInt16(p, at);
            at += 2;
            string proc;
            int procId = 0;
            if (nameLen == 0xFFFF)
            {
                procId = BitConverter.ToUInt16(p, at);
                at += 2;
                proc = null;
            }
            else
            {
                proc = Encoding.Unicode.GetString(p, at, nameLen * 2);
                at += nameLen * 2;
            }
            at += 2; // option flags
            var pars = new List<Param>();
            while (at < p.Length && p[at] != 0x80 && p[at] != 0xFF)
                pars.Add(ReadParam(p, ref at));
            if (proc != null)
            {
                string last = proc.Split('.')[proc.Split('.').Length - 1].Trim('[', ']').ToLowerInvariant();
                switch (last)
                {
                    case "sp_executesql": procId = 10; break;
                    case "sp_prepare": procId = 11; break;
                    case "sp_execute": procId = 12; break;
                    case "sp_prepexec": procId = 13; break;
                    case "sp_unprepare": procId = 15; break;
                }
            }
            int status = 0;
            var outputs = new List<KeyValuePair<Param, object>>();
            switch (procId)
            {
                case 10:
                    RunText(Convert.ToString(pars[0].Value), pars.GetRange(Math.Min(2, pars.Count), Math.Max(0, pars.Count - 2)), true);
                    break;
                case 11:
                case 13:
                    {
                        int handle = m_NextHandle++;
                        string text = Convert.ToString(pars[2].Value);
                        m_Prepared[handle] = new Prepared { Text = text };
                        if (procId == 13)
                            RunText(text, pars.GetRange(3, pars.Count - 3), true);
                        pars[0].Value = handle;
                        outputs.Add(new KeyValuePair<Param, object>(pars[0], handle));
                        break;
                    }
                case 12:
                    {
                        Prepared prep;
                        if (!m_Prepared.TryGetValue(Convert.ToInt32(pars[0].Value), out prep))
                        {
                            Error(8179, "Could not find prepared statement with handle " + pars[0].Value + ".");
                            m_W.Done(DoneProc, TdsWriter.DoneError, 0, 0);
                            return;
                        }
                        RunText(prep.Text, pars.GetRange(1, pars.Count - 1), true);
                        break;
                    }
                case 15:
                    m_Prepared.Remove(Convert.ToInt32(pars[0].Value));
                    break;
                default:
                    if (proc == null)
                    {
                        Error(2812, "Could not find stored procedure with id " + procId + ".");
                        m_W.Done(DoneProc, TdsWriter.DoneError, 0, 0);
                        return;
                    }
                    if (!RunProcedure(proc, pars, outputs, out status))
                    {
                        m_W.ReturnStatus(status);
                        m_W.Done(DoneProc, TdsWriter.DoneError, 0, 0);
                        return;
                    }
                    break;
            }
            m_W.ReturnStatus(status);
            int ordinal = 0;
            foreach (Param prm in pars)
            {
                foreach (var kv in outputs)
                {
                    if (kv.Key == prm)
                    {
                        object v = kv.Value;
                        Type t = prm.Type ?? (v == null || v is DBNull ? typeof(string) : v.GetType());
                        if (v != null && !(v is DBNull) && v.GetType() != t)
                            v = Coerce(v, t);
                        m_W.ReturnValue(ordinal, "@" + prm.Name, new Column { Type = t, Size = prm.Size <= 0 ? 4000 : prm.Size, Scale = prm.Scale }, v, false);
                    }
                }
                ordinal++;
            }
            m_W.Done(DoneProc, TdsWriter.DoneFinal, 0, 0);
        }

        private static object Coerce(object v, Type t)
        {
            try
            {
                if (t == typeof(Guid))
                    return v is Guid ? v : new Guid(Convert.ToString(v, CultureInfo.InvariantCulture));
                if (t == typeof(byte[]))
                    return v as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
                if (t == typeof(string))
                    return v is Guid ? ((Guid)v).ToString().ToUpperInvariant() : Convert.ToString(v, CultureInfo.InvariantCulture);
                return Convert.ChangeType(v, t, CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                return Convert.ToString(v, CultureInfo.InvariantCulture);
            }
        }

        #endregion

        #region Parameters

        private static string BVarChar(byte[] p, ref int at)
        {
            int len = p[at++];
            string s = Encoding.Unicode.GetString(p, at, len * 2);
            at += len * 2;
            return s;
        }

        private Param ReadParam(byte[] p, ref int at)
        {
            var prm = new Param();
            prm.Name = BVarChar(p, ref at).TrimStart('@');
            byte flags = p[at++];
            prm.Output = (flags & 0x01) != 0;
            prm.Default = (flags & 0x02) != 0;
            byte type = p[at++];
            switch (type)
            {
                case 0x26: // INTN
                    {
                        int max = p[at++];
                        prm.Type = max == 8 ? typeof(long) : max == 2 ? typeof(short) : max == 1 ? typeof(byte) : typeof(int);
                        int len = p[at++];
                        if (len > 0)
                        {
                            if (len == 1) prm.Value = p[at];
                            else if (len == 2) prm.Value = BitConverter.ToInt16(p, at);
                            else if (len == 4) prm.Value = BitConverter.ToInt32(p, at);
                            else prm.Value = BitConverter.ToInt64(p, at);
                        }
                        at += len;
                        break;
                    }
                case 0x68: // BITN
                    {
                        at++;
                        prm.Type = typeof(bool);
                        int len = p[at++];
                        if (len > 0) prm.Value = p[at] != 0;
                        at += len;
                        break;
                    }
                case 0x6D: // FLTN
                    {
                        int max = p[at++];
                        prm.Type = max == 4 ? typeof(float) : typeof(double);
                        int len = p[at++];
                        if (len == 4) prm.Value = BitConverter.ToSingle(p, at);
                        else if (len == 8) prm.Value = BitConverter.ToDouble(p, at);
                        at += len;
                        break;
                    }
                case 0x6E: // MONEYN
                    {
                        at++;
                        prm.Type = typeof(decimal);
                        prm.Scale = 4;
                        int len = p[at++];
                        if (len == 4) prm.Value = BitConverter.ToInt32(p, at) / 10000m;
                        else if (len == 8) prm.Value = (((long)BitConverter.ToInt32(p, at) << 32) | BitConverter.ToUInt32(p, at + 4)) / 10000m;
                        at += len;
                        break;
                    }
                case 0x6A:
                case 0x6C: // DECIMALN, NUMERICN
                    {
                        at++;
                        at++; // precision
                        prm.Scale = p[at++];
                        prm.Type = typeof(decimal);
                        int len = p[at++];
                        if (len > 0)
                        {
                            bool positive = p[at] == 1;
                            var mag = new byte[16];
                            Array.Copy(p, at + 1, mag, 0, len - 1);
                            decimal d = new decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), !positive, prm.Scale);
                            prm.Value = d;
                        }
                        at += len;
                        break;
                    }
                case 0x6F: // DATETIMN
                    {
                        at++;
                        prm.Type = typeof(DateTime);
                        int len = p[at++];
                        if (len == 8)
                            prm.Value = new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(p, at)).AddTicks((long)Math.Round(BitConverter.ToUInt32(p, at + 4) * (TimeSpan.TicksPerSecond / 300.0)));
                        else if (len == 4)
                            prm.Value = new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(p, at)).AddMinutes(BitConverter.ToUInt16(p, at + 2));
                        at += len;
                        break;
                    }
                case 0x28: // DATEN
                    {
                        prm.Type = typeof(DateTime);
                        int len = p[at++];
                        if (len == 3)
                            prm.Value = new DateTime(1, 1, 1).AddDays(p[at] | (p[at + 1] << 8) | (p[at + 2] << 16));
                        at += len;
                        break;
                    }
                case 0x29:
                case 0x2A:
                case 0x2B: // TIMEN, DATETIME2N, DATETIMEOFFSETN
                    {
                        byte scale = p[at++];
                        int len = p[at++];
                        prm.Type = type == 0x29 ? typeof(TimeSpan) : typeof(DateTime);
                        if (len > 0)
                        {
                            int timeLen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                            long units = 0;
                            for (int i = timeLen - 1; i >= 0; i--)
                                units = (units << 8) | p[at + i];
                            for (int i = scale; i < 7; i++)
                                units *= 10;
                            if (type == 0x29)
                                prm.Value = new TimeSpan(units);
                            else
                            {
                                int d = at + timeLen;
                                DateTime v = new DateTime(1, 1, 1).AddDays(p[d] | (p[d + 1] << 8) | (p[d + 2] << 16)).AddTicks(units);
                                if (type == 0x2B)
                                    v = v.AddMinutes(BitConverter.ToInt16(p, d + 3));
                                prm.Value = v;
                            }
                        }
                        at += len;
                        break;
                    }
                case 0x24: // GUID
                    {
                        at++;
                        prm.Type = typeof(Guid);
                        int len = p[at++];
                        if (len == 16)
                        {
                            var g = new byte[16];
                            Array.Copy(p, at, g, 0, 16);
                            prm.Value = new Guid(g);
                        }
                        at += len;
                        break;
                    }
                case 0xE7:
                case 0xEF:
                case 0xA7:
                case 0xAF: // NVARCHAR, NCHAR, VARCHAR, CHAR
                    {
                        int max = BitConverter.ToUInt16(p, at);
                        at += 2 + 5;
                        bool unicode = type == 0xE7 || type == 0xEF;
                        prm.Type = typeof(string);
                        prm.Size = max == 0xFFFF ? -1 : (unicode ? max / 2 : max);
                        byte[] data = ReadVar(p, ref at, max == 0xFFFF);
                        if (data != null)
                            prm.Value = unicode ? Encoding.Unicode.GetString(data) : s_Ansi.GetString(data);
                        break;
                    }
                case 0xA5:
                case 0xAD: // VARBINARY, BINARY
                    {
                        int max = BitConverter.ToUInt16(p, at);
                        at += 2;
                        prm.Type = typeof(byte[]);
                        prm.Size = max == 0xFFFF ? -1 : max;
                        prm.Value = ReadVar(p, ref at, max == 0xFFFF);
                        break;
                    }
                case 0xF1: // XML
                    {
                        bool schema = p[at++] != 0;
                        if (schema)
                        {
                            BVarChar(p, ref at); BVarChar(p, ref at);
                            int n = BitConverter.ToUInt16(p, at); at += 2 + n * 2;
                        }
                        prm.Type = typeof(string);
                        prm.Size = -1;
                        byte[] data = ReadVar(p, ref at, true);
                        if (data != null) prm.Value = Encoding.Unicode.GetString(data);
                        break;
                    }
                case 0x30: prm.Type = typeof(byte); prm.Value = p[at]; at += 1; break;
                case 0x34: prm.Type = typeof(short); prm.Value = BitConverter.ToInt16(p, at); at += 2; break;
                case 0x38: prm.Type = typeof(int); prm.Value = BitConverter.ToInt32(p, at); at += 4; break;
                case 0x7F: prm.Type = typeof(long); prm.Value = BitConverter.ToInt64(p, at); at += 8; break;
                case 0x32: prm.Type = typeof(bool); prm.Value = p[at] != 0; at += 1; break;
                case 0x3E: prm.Type = typeof(double); prm.Value = BitConverter.ToDouble(p, at); at += 8; break;
                default:
                    throw new IOException("Parameter type 0x" + type.ToString("X2") + " is not supported.");
            }
            if (prm.Value == null)
                prm.Value = DBNull.Value;
            return prm;
        }

        private static byte[] ReadVar(byte[] p, ref int at, bool plp)
        {
            if (!plp)
            {
                int len = BitConverter.ToUInt16(p, at);
                at += 2;
                if (len == 0xFFFF)
                    return null;
                var b = new byte[len];
                Array.Copy(p, at, b, 0, len);
                at += len;
                return b;
            }
            long total = BitConverter.ToInt64(p, at);
            at += 8;
            if (total == -1)
                return null;
            var ms = new MemoryStream();
            while (true)
            {
                int chunk = BitConverter.ToInt32(p, at);
                at += 4;
                if (chunk == 0)
                    break;
                ms.Write(p, at, chunk);
                at += chunk;
            }
            return ms.ToArray();
        }

        #endregion

        #region Execution

        private string SessionValue(string name)
        {
            switch (name)
            {
                case "@@ROWCOUNT": return m_RowCount.ToString(CultureInfo.InvariantCulture);
                case "@@ERROR": return m_Error.ToString(CultureInfo.InvariantCulture);
                case "@@TRANCOUNT": return m_InTx ? "1" : "0";
                case "@@SPID": return m_Spid.ToString(CultureInfo.InvariantCulture);
                default: return null;
            }
        }

        /// <summary>Runs the statements of a batch in turn; the first error ends it.</summary>
        private void RunText(string text, List<Param> pars, bool inProc)
        {
            foreach (string stmt in TSql.SplitBatch(text))
            {
                try
                {
                    RunStatement(stmt, pars, inProc);
                    m_Error = 0;
                }
                catch (SqlError e)
                {
                    if (e.Fatal)
                        throw;
                    m_Error = e.Number;
                    Error(e.Number, e.Message);
                    m_W.Done(inProc ? DoneInProc : Done, (ushort)(TdsWriter.DoneError | TdsWriter.DoneMore), 0, 0);
                    return;
                }
            }
        }

        private void Error(int number, string message)
        {
            Log("[" + m_Spid + "] error " + number + ": " + message);
            m_W.Message(true, number, 1, 16, message, ServerName, string.Empty, 1);
        }

        /// <summary>Statements the session itself answers: transactions, SET options, USE.</summary>
        private bool Control(string stmt)
        {
            List<TSql.Tok> t = TSql.Tokenize(stmt);
            var words = new List<string>();
            foreach (TSql.Tok k in t)
                if (k.Kind != TSql.K.Space)
                    words.Add(k.Text.ToUpperInvariant());
            if (words.Count == 0)
                return true;
            string w0 = words[0], w1 = words.Count > 1 ? words[1] : string.Empty;
            if (w0 == "BEGIN" && (w1 == "TRAN" || w1 == "TRANSACTION"))
            {
                Begin(IsolationLevel.ReadCommitted);
                return true;
            }
            if ((w0 == "COMMIT" || w0 == "ROLLBACK") && (words.Count == 1 || w1 == "TRAN" || w1 == "TRANSACTION" || w1 == "WORK"))
            {
                End(w0 == "COMMIT");
                return true;
            }
            if (w0 == "SET" && !w1.StartsWith("@"))
            {
                string v = words[words.Count - 1];
                if (w1 == "NOCOUNT") m_NoCount = v == "ON";
                else if (w1 == "FMTONLY") m_FmtOnly = v == "ON";
                // Other session options (ANSI_NULLS, QUOTED_IDENTIFIER, TRANSACTION ISOLATION LEVEL, ...) have no
                // counterpart that changes what PostgreSQL returns here.
                return true;
            }
            if (w0 == "USE")
                return true;
            return false;
        }

        private void RunStatement(string stmt, List<Param> pars, bool inProc)
        {
            try
            {
                if (Control(stmt))
                {
                    m_W.Done(inProc ? DoneInProc : Done, TdsWriter.DoneMore, 0, 0);
                    return;
                }
            }
            catch (OdbcException e)
            {
                throw Map(e);
            }
            string pg = TSql.BlankNumbers(TSql.ToPostgreSql(stmt, SessionValue), WholeNumberColumns);
            string verb = FirstWord(pg);
            if (m_FmtOnly && verb != "SELECT")
            {
                m_W.Done(inProc ? DoneInProc : Done, TdsWriter.DoneMore, 0, 0);
                return;
            }
            ushort cmd = verb == "SELECT" ? CmdSelect : verb == "INSERT" ? CmdInsert : verb == "DELETE" ? CmdDelete : verb == "UPDATE" ? CmdUpdate : (ushort)0;
            List<Column> cols;
            List<object[]> rows;
            long affected;
            Execute(pg, pars, out cols, out rows, out affected);
            WriteResult(cols, rows, affected, cmd, inProc);
        }

        private void WriteResult(List<Column> cols, List<object[]> rows, long affected, ushort cmd, bool inProc)
        {
            byte token = inProc ? DoneInProc : Done;
            if (cols != null)
            {
                m_W.ColMetadata(cols);
                if (!m_FmtOnly)
                    foreach (object[] r in rows)
                        m_W.Row(cols, r);
                m_RowCount = m_FmtOnly ? 0 : rows.Count;
                m_W.Done(token, (ushort)(TdsWriter.DoneMore | (m_NoCount ? 0 : TdsWriter.DoneCount)), CmdSelect, m_RowCount);
            }
            else
            {
                m_RowCount = Math.Max(affected, 0);
                bool count = !m_NoCount && cmd != 0 && affected >= 0;
                m_W.Done(token, (ushort)(TdsWriter.DoneMore | (count ? TdsWriter.DoneCount : 0)), cmd, count ? affected : 0);
            }
        }

        /// <summary>The whole-number columns of a table (or of a temporary table of this session).</summary>
        private ICollection<string> WholeNumberColumns(string table)
        {
            var names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = m_Db.CreateCommand())
            {
                cmd.CommandText = "SELECT column_name FROM information_schema.columns WHERE table_name = ? "
                    + "AND data_type IN ('smallint', 'integer', 'bigint', 'real', 'double precision')";
                cmd.Parameters.Add(new OdbcParameter { OdbcType = OdbcType.NVarChar, Value = table.ToLowerInvariant() });
                using (OdbcDataReader r = cmd.ExecuteReader())
                    while (r.Read())
                        names.Add(r.GetString(0));
            }
            return names;
        }

        private static string FirstWord(string s)
        {
            foreach (TSql.Tok k in TSql.Tokenize(s))
            {
                if (k.Kind == TSql.K.Space || k.Kind == TSql.K.LParen)
                    continue;
                return k.Text.ToUpperInvariant();
            }
            return string.Empty;
        }

        /// <summary>
        /// Runs one PostgreSQL statement; @name markers become ODBC markers bound to the parameters of that name.
        /// Inside a transaction a savepoint keeps a failed statement from ending it (as on SQL Server).
        /// </summary>
        private void Execute(string pg, List<Param> pars, out List<Column> cols, out List<object[]> rows, out long affected)
        {
            cols = null;
            rows = null;
            affected = -1;
            var byName = new Dictionary<string, Param>(StringComparer.OrdinalIgnoreCase);
            foreach (Param prm in pars)
                byName[prm.Name] = prm;
            var order = new List<Param>();
            var sb = new StringBuilder();
            foreach (TSql.Tok k in TSql.Tokenize(pg))
            {
                Param prm;
                if (k.Kind == TSql.K.Word && k.Text.StartsWith("@") && !k.Text.StartsWith("@@") && byName.TryGetValue(k.Text.Substring(1), out prm))
                {
                    order.Add(prm);
                    sb.Append('?');
                }
                else
                    sb.Append(k.Text);
            }
            bool savepoint = m_InTx;
            try
            {
                if (savepoint)
                    NonQuery("SAVEPOINT tsql_statement");
                using (var cmd = m_Db.CreateCommand())
                {
                    cmd.CommandText = sb.ToString();
                    cmd.CommandTimeout = 0;
                    foreach (Param prm in order)
                        Bind(cmd, prm);
                    using (OdbcDataReader r = cmd.ExecuteReader())
                    {
                        if (r.FieldCount > 0)
                            Read(r, out cols, out rows);
                        else
                            affected = r.RecordsAffected;
                    }
                }
                if (savepoint)
                    NonQuery("RELEASE SAVEPOINT tsql_statement");
            }
            catch (OdbcException e)
            {
                SqlError s = Map(e);
                if (savepoint && !s.Fatal)
                {
                    try { NonQuery("ROLLBACK TO SAVEPOINT tsql_statement"); }
                    catch (OdbcException) { }
                }
                throw s;
            }
        }

        private void NonQuery(string sql)
        {
            using (var cmd = m_Db.CreateCommand())
            {
                cmd.CommandText = sql;
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// A parameter's value as PostgreSQL takes it: numbers typed; text, dates, decimals and GUIDs as untyped text
        /// that the statement's context types (so a GUID or a date compares with a column of any text or date type).
        /// </summary>
        private static void Bind(OdbcCommand cmd, Param prm)
        {
            OdbcParameter p = cmd.CreateParameter();
            object v = prm.Value;
            if (v == null || v is DBNull)
            {
                p.OdbcType = prm.Type == typeof(byte[]) ? OdbcType.VarBinary : OdbcType.NVarChar;
                p.Value = DBNull.Value;
            }
            else if (v is int) { p.OdbcType = OdbcType.Int; p.Value = v; }
            else if (v is long) { p.OdbcType = OdbcType.BigInt; p.Value = v; }
            else if (v is short || v is byte) { p.OdbcType = OdbcType.SmallInt; p.Value = Convert.ToInt16(v); }
            else if (v is double || v is float) { p.OdbcType = OdbcType.Double; p.Value = Convert.ToDouble(v); }
            else if (v is byte[]) { p.OdbcType = OdbcType.VarBinary; p.Value = v; p.Size = Math.Max(((byte[])v).Length, 1); }
            else
            {
                string s;
                if (v is bool) s = (bool)v ? "1" : "0";
                else if (v is DateTime) s = ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss.ffffff", CultureInfo.InvariantCulture);
                else if (v is Guid) s = ((Guid)v).ToString().ToUpperInvariant();
                else if (v is TimeSpan) s = ((TimeSpan)v).ToString();
                else s = Convert.ToString(v, CultureInfo.InvariantCulture);
                p.OdbcType = OdbcType.NVarChar;
                p.Value = s;
                p.Size = Math.Max(s.Length, 1);
            }
            cmd.Parameters.Add(p);
        }

        /// <summary>The rows of a result, read whole, and its columns typed from them.</summary>
        private static void Read(OdbcDataReader r, out List<Column> cols, out List<object[]> rows)
        {
            cols = new List<Column>();
            DataTable schema = null;
            try { schema = r.GetSchemaTable(); } catch (Exception) { }
            for (int i = 0; i < r.FieldCount; i++)
            {
                Type t = r.GetFieldType(i) ?? typeof(string);
                int size = -1;
                byte scale = 0;
                if (schema != null && i < schema.Rows.Count)
                {
                    object cs = schema.Rows[i]["ColumnSize"];
                    if (cs is int && (int)cs > 0 && (int)cs <= 4000) size = (int)cs;
                    object sc = schema.Rows[i]["NumericScale"];
                    if (sc != null && !(sc is DBNull)) scale = (byte)Math.Min(Math.Max(Convert.ToInt32(sc), 0), 38);
                }
                if (t == typeof(sbyte) || t == typeof(ushort)) t = typeof(int);
                if (t == typeof(uint) || t == typeof(ulong)) t = typeof(long);
                if (t == typeof(DateTimeOffset)) t = typeof(DateTime);
                if (t == typeof(char)) t = typeof(string);
                cols.Add(new Column { Name = r.GetName(i), Type = t, Size = size, Scale = scale });
            }
            rows = new List<object[]>();
            var maxLen = new int[cols.Count];
            while (r.Read())
            {
                var row = new object[cols.Count];
                for (int i = 0; i < cols.Count; i++)
                {
                    object v = r.IsDBNull(i) ? DBNull.Value : r.GetValue(i);
                    if (v is DateTimeOffset) v = ((DateTimeOffset)v).DateTime;
                    if (v is char) v = v.ToString();
                    if (v is string) maxLen[i] = Math.Max(maxLen[i], ((string)v).Length);
                    if (v is decimal)
                    {
                        byte s = (byte)((decimal.GetBits((decimal)v)[3] >> 16) & 0xFF);
                        if (s > cols[i].Scale) cols[i].Scale = s;
                    }
                    row[i] = v;
                }
                rows.Add(row);
            }
            for (int i = 0; i < cols.Count; i++)
                if (cols[i].Type == typeof(string) && cols[i].Size > 0 && maxLen[i] > cols[i].Size)
                    cols[i].Size = maxLen[i] > 4000 ? -1 : maxLen[i];
        }

        /// <summary>
        /// A procedure called by name is the PostgreSQL function of that name (named arguments). Its output
        /// parameters are the columns of the same name in its one row; a function returning a number alone
        /// gives the return status; any other result is a result set.
        /// </summary>
        private bool RunProcedure(string proc, List<Param> pars, List<KeyValuePair<Param, object>> outputs, out int status)
        {
            status = 0;
            string[] parts = proc.Split('.');
            string name = parts[parts.Length - 1].Trim('[', ']', '"');
            var args = new StringBuilder();
            var call = new List<Param>();
            foreach (Param prm in pars)
            {
                if (prm.Default || (prm.Output && (prm.Value == null || prm.Value is DBNull) && !IsInOut(name, prm.Name)))
                    continue;
                if (args.Length > 0) args.Append(", ");
                args.Append(prm.Name.ToLowerInvariant()).Append(" => @").Append(prm.Name);
                call.Add(prm);
            }
            try
            {
                List<Column> cols;
                List<object[]> rows;
                long affected;
                Execute("SELECT * FROM " + Quote(name.ToLowerInvariant()) + "(" + args + ")", call, out cols, out rows, out affected);
                if (cols == null)
                    return true;
                bool anyOut = false;
                if (rows.Count == 1)
                {
                    foreach (Param prm in pars)
                    {
                        if (!prm.Output)
                            continue;
                        for (int i = 0; i < cols.Count; i++)
                        {
                            if (string.Equals(cols[i].Name, prm.Name, StringComparison.OrdinalIgnoreCase))
                            {
                                outputs.Add(new KeyValuePair<Param, object>(prm, rows[0][i]));
                                anyOut = true;
                            }
                        }
                    }
                }
                if (anyOut)
                    return true;
                // A function of one value (its column named after it): a number is the return status, no value
                // (void) is nothing.
                if (cols.Count == 1 && rows.Count == 1 && string.Equals(cols[0].Name, name, StringComparison.OrdinalIgnoreCase))
                {
                    object v = rows[0][0];
                    if (v is int || v is short || v is long)
                    {
                        status = Convert.ToInt32(v);
                        return true;
                    }
                    if (v is DBNull || (v is string && ((string)v).Length == 0))
                        return true;
                }
                WriteResult(cols, rows, affected, CmdSelect, true);
                return true;
            }
            catch (OdbcException e)
            {
                SqlError s = Map(e);
                if (s.Fatal) throw s;
                Error(s.Number, s.Message);
                return false;
            }
            catch (SqlError s)
            {
                if (s.Fatal) throw;
                Error(s.Number, s.Message);
                return false;
            }
        }

        private bool IsInOut(string function, string arg)
        {
            using (var cmd = m_Db.CreateCommand())
            {
                cmd.CommandText = "SELECT count(*) FROM pg_proc p, unnest(p.proargnames, p.proargmodes) AS a(n, m) WHERE lower(p.proname) = lower(?) AND lower(a.n) = lower(?) AND a.m = 'b'";
                cmd.Parameters.Add(new OdbcParameter("f", OdbcType.NVarChar) { Value = function });
                cmd.Parameters.Add(new OdbcParameter("a", OdbcType.NVarChar) { Value = arg });
                return Convert.ToInt64(cmd.ExecuteScalar()) > 0;
            }
        }

        private static string Quote(string name)
        {
            return "\"" + name.Replace("\"", "\"\"") + "\"";
        }

        /// <summary>A PostgreSQL error as SQL Server numbers it; a lost database connection is fatal to the session.</summary>
        private static SqlError Map(OdbcException e)
        {
            string state = e.Errors.Count > 0 ? e.Errors[0].SQLState : string.Empty;
            string msg = e.Errors.Count > 0 ? e.Errors[0].Message : e.Message;
            int cut = msg.IndexOf(";\nError while", StringComparison.Ordinal);
            if (cut > 0) msg = msg.Substring(0, cut);
            if (msg.StartsWith("ERROR: ")) msg = msg.Substring(7);
            if (msg.StartsWith("FATAL: ")) msg = msg.Substring(7);
            bool fatal = state.StartsWith("08") || state.StartsWith("57P") || msg.Contains("server closed the connection")
                || msg.Contains("no connection to the server") || msg.Contains("terminating connection");
            int number;
            switch (state)
            {
                case "42P01": number = 208; break;   // invalid object name
                case "42703": number = 207; break;   // invalid column name
                case "42883": number = 195; break;   // not a recognized function
                case "42601": number = 102; break;   // incorrect syntax
                case "23505": number = 2627; break;  // unique key violation
                case "23503": number = 547; break;   // constraint conflict
                case "23502": number = 515; break;   // cannot insert NULL
                case "22P02":
                case "22007":
                case "22008": number = 245; break;   // conversion failed
                case "22012": number = 8134; break;  // divide by zero
                case "22001": number = 8152; break;  // would be truncated
                case "40P01": number = 1205; break;  // deadlock victim
                default: number = 50000; break;
            }
            return new SqlError(number, msg, fatal);
        }

        #endregion
    }
}
