// STAND-IN: part of the small SQL Server replacement (see Program.cs). This file speaks the part of the
// TDS 7.4 protocol that Mono's System.Data.SqlClient uses: packets, PRELOGIN, LOGIN7, SQL batches,
// RPC requests and the tokens of the answers (column metadata, rows, DONE, RETURNSTATUS, ERROR).
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A value handed in by the client, with the SQL Server type name it came as.</summary>
    public class SqlValue
    {
        public string Name;
        public string TypeName;
        public object Value;
    }

    /// <summary>One client connection: reads requests and writes the answers of the engine.</summary>
    public class TdsSession
    {
        private static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };  // Latin1_General_CI_AS
        private static readonly Encoding Latin1 = Encoding.GetEncoding(28591);
        private readonly NetworkStream stream;
        private readonly Engine engine;
        private int packetSize = 4096;
        private string database = "master";

        public TdsSession(TcpClient client, Engine engine)
        {
            stream = client.GetStream();
            this.engine = engine;
        }

        public void Run()
        {
            while (true)
            {
                byte type;
                byte[] payload = ReadMessage(out type);
                if (payload == null) return;
                switch (type)
                {
                    case 0x12: Send(PreLoginAnswer()); break;
                    case 0x10: Send(Login(payload)); break;
                    case 0x01: Send(Batch(payload)); break;
                    case 0x03: Send(Rpc(payload)); break;
                    // Attention gets a DONE with the attention bit, as SQL Server sends, but
                    // nothing is ever cancelled, since each request is answered in full before the
                    // next one is read.
                    case 0x06: Send(Done(0xFD, 0x0020, 0)); break;
                    // Transaction-manager requests get a bare DONE without the transaction
                    // ENVCHANGE that SQL Server sends, so no transaction is begun, committed or
                    // rolled back.
                    case 0x0E: Send(Done(0xFD, 0, 0)); break;
                    default: Send(ErrorAnswer(new SqlError(50000, "Unsupported request type " + type))); break;
                }
            }
        }

        // ---------- packets ----------

        private byte[] ReadMessage(out byte type)
        {
            type = 0;
            var message = new MemoryStream();
            var header = new byte[8];
            while (true)
            {
                if (!ReadExactly(header, 8)) return null;
                type = header[0];
                int length = (header[2] << 8) | header[3];
                var body = new byte[length - 8];
                if (!ReadExactly(body, body.Length)) return null;
                message.Write(body, 0, body.Length);
                // Only the end-of-message bit of the packet status is read; the reset-connection
                // bit that SQL Server acts on is ignored here.
                if ((header[1] & 0x01) != 0) return message.ToArray();
            }
        }

        private bool ReadExactly(byte[] buffer, int count)
        {
            int done = 0;
            while (done < count)
            {
                int n;
                try { n = stream.Read(buffer, done, count - done); }
                catch (IOException) { return false; }
                if (n <= 0) return false;
                done += n;
            }
            return true;
        }

        private void Send(byte[] payload)
        {
            int chunk = packetSize - 8, offset = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(chunk, payload.Length - offset);
                bool last = offset + n >= payload.Length;
                var packet = new byte[n + 8];
                packet[0] = 0x04;
                packet[1] = (byte)(last ? 0x01 : 0x00);
                packet[2] = (byte)((n + 8) >> 8);
                packet[3] = (byte)(n + 8);
                packet[6] = id++;
                Buffer.BlockCopy(payload, offset, packet, 8, n);
                stream.Write(packet, 0, packet.Length);
                offset += n;
            } while (offset < payload.Length);
        }

        // ---------- login ----------

        private static byte[] PreLoginAnswer()
        {
            var w = new TokenWriter();
            // option table: token, offset, length; data follows the 0xFF terminator (5 options * 5 + 1 = 26)
            byte[][] data = { new byte[] { 11, 0, 0, 0, 0, 0 }, new byte[] { 2 /* ENCRYPT_NOT_SUP */ }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
            int offset = 26;
            for (int i = 0; i < data.Length; i++)
            {
                w.Byte((byte)i); w.UShortBE(offset); w.UShortBE(data[i].Length);
                offset += data[i].Length;
            }
            w.Byte(0xFF);
            foreach (var d in data) w.Bytes(d);
            return w.ToArray();
        }

        private byte[] Login(byte[] p)
        {
            // Only the packet size and database are taken from LOGIN7; user name and password are
            // never checked, unlike SQL Server, which rejects a failed login.
            int requested = BitConverter.ToInt32(p, 8);
            if (requested >= 512 && requested <= 32767) packetSize = requested;
            string db = Utf16(p, BitConverter.ToUInt16(p, 68), BitConverter.ToUInt16(p, 70));
            if (db.Length > 0) database = db;
            var w = new TokenWriter();
            try { engine.OpenCatalog(database); }
            catch (SqlError e)
            {
                w.Error(e);
                w.Done(0xFD, 0x0002, 0);
                return w.ToArray();
            }
            w.EnvChange(1, database, "master");
            var collation = new TokenWriter();
            collation.Byte(7); collation.Byte(5); collation.Bytes(Collation); collation.Byte(0);
            w.Byte(0xE3); w.UShort(collation.Length); w.Bytes(collation.ToArray());
            w.EnvChange(4, packetSize.ToString(), "4096");
            var ack = new TokenWriter();
            ack.Byte(1);
            // The ack always claims TDS 7.4 whatever version the client asked for, where SQL
            // Server answers with the version it agreed on.
            ack.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            ack.BVarChar("Microsoft SQL Server");
            ack.Bytes(new byte[] { 11, 0, 0, 0 });
            w.Byte(0xAD); w.UShort(ack.Length); w.Bytes(ack.ToArray());
            if ((p[27] & 0x10) != 0) { w.Byte(0xAE); w.Byte(0xFF); }  // feature extension acknowledged, none taken
            w.Done(0xFD, 0, 0);
            return w.ToArray();
        }

        private static string Utf16(byte[] p, int offset, int chars)
        {
            return chars == 0 ? "" : Encoding.Unicode.GetString(p, offset, chars * 2);
        }

        // ---------- requests ----------

        private static int SkipHeaders(byte[] p)
        {
            // Only the total length of ALL_HEADERS is used; the transaction descriptor inside it
            // is skipped, so requests never join a transaction as they would on SQL Server.
            return BitConverter.ToInt32(p, 0);
        }

        private byte[] Batch(byte[] p)
        {
            int start = SkipHeaders(p);
            string sql = Encoding.Unicode.GetString(p, start, p.Length - start);
            var w = new TokenWriter();
            List<Result> results;
            try { results = engine.ExecuteBatch(database, sql, new List<SqlValue>()); }
            catch (SqlError e)
            {
                w.Error(e);
                w.Done(0xFD, 0x0002, 0);
                return w.ToArray();
            }
            foreach (var r in results) WriteResult(w, r, 0xFD, true);
            w.Done(0xFD, 0, 0);
            return w.ToArray();
        }

        private byte[] Rpc(byte[] p)
        {
            var r = new Reader(p, SkipHeaders(p));
            int nameLength = r.UShort();
            string proc;
            if (nameLength == 0xFFFF)
            {
                int id = r.UShort();
                // Of the well-known procedure ids only 10 is known by name; others such as
                // sp_prepare reach the engine as "#" plus the id, where SQL Server runs them.
                proc = id == 10 ? "sp_executesql" : "#" + id;
            }
            else proc = r.Utf16(nameLength);
            r.UShort();  // option flags
            var args = new List<SqlValue>();
            while (!r.End)
            {
                if (p[r.Pos] == 0x80 || p[r.Pos] == 0xFF) break;  // a second RPC in the batch is not used
                var v = new SqlValue { Name = r.Utf16(r.Byte()) };
                // Status flags are dropped, so output parameters are read as plain inputs and no
                // RETURNVALUE token is ever sent back, unlike SQL Server.
                r.Byte();  // status flags
                ReadTypedValue(r, v);
                args.Add(v);
            }
            var w = new TokenWriter();
            try
            {
                List<Result> results;
                if (proc == "sp_executesql")
                {
                    string sql = Convert.ToString(args[0].Value);
                    results = engine.ExecuteBatch(database, sql, args.GetRange(Math.Min(2, args.Count), Math.Max(0, args.Count - 2)));
                }
                else results = engine.CallProcedure(database, proc, args);
                foreach (var res in results) WriteResult(w, res, 0xFF, true);
                // The return status is always 0 on success and -6 on error, not the value a
                // procedure returns as on SQL Server.
                w.Byte(0x79); w.Int(0);
                w.Done(0xFE, 0, 0);
            }
            catch (SqlError e)
            {
                w.Error(e);
                w.Done(0xFF, 0x0002, 0);
                w.Byte(0x79); w.Int(-6);
                w.Done(0xFE, 0x0002, 0);
            }
            return w.ToArray();
        }

        private static void ReadTypedValue(Reader r, SqlValue v)
        {
            byte t = r.Byte();
            switch (t)
            {
                case 0x26: v.TypeName = "int"; r.Byte(); v.Value = ReadInt(r, r.Byte()); break;
                case 0x68: v.TypeName = "bit"; r.Byte(); { int n = r.Byte(); v.Value = n == 0 ? null : (object)(long)r.Byte(); } break;
                case 0x6D:
                    v.TypeName = "float"; r.Byte();
                    { int n = r.Byte(); v.Value = n == 0 ? null : n == 4 ? (object)(double)BitConverter.ToSingle(r.Take(4), 0) : BitConverter.ToDouble(r.Take(8), 0); }
                    break;
                case 0x6F: v.TypeName = "datetime"; r.Byte(); { int n = r.Byte(); v.Value = n == 0 ? null : (object)ReadDateTime(r, n); } break;
                case 0x6A: case 0x6C:
                    // Decimal and numeric values become double, so digits beyond its precision are
                    // lost, where SQL Server keeps them exact.
                    v.TypeName = "decimal"; r.Byte(); r.Byte(); { int scale = r.Byte(); int n = r.Byte(); v.Value = n == 0 ? null : (object)ReadDecimal(r, n, scale); }
                    break;
                case 0x24: v.TypeName = "uniqueidentifier"; r.Byte(); { int n = r.Byte(); v.Value = n == 0 ? null : new Guid(r.Take(16)).ToString(); } break;
                case 0x30: v.TypeName = "int"; v.Value = (long)r.Byte(); break;
                case 0x34: v.TypeName = "int"; v.Value = (long)BitConverter.ToInt16(r.Take(2), 0); break;
                case 0x38: v.TypeName = "int"; v.Value = (long)BitConverter.ToInt32(r.Take(4), 0); break;
                case 0x7F: v.TypeName = "int"; v.Value = BitConverter.ToInt64(r.Take(8), 0); break;
                case 0x32: v.TypeName = "bit"; v.Value = (long)r.Byte(); break;
                case 0x3B: v.TypeName = "float"; v.Value = (double)BitConverter.ToSingle(r.Take(4), 0); break;
                case 0x3E: v.TypeName = "float"; v.Value = BitConverter.ToDouble(r.Take(8), 0); break;
                case 0x3D: v.TypeName = "datetime"; v.Value = ReadDateTime(r, 8); break;
                case 0x1F: v.TypeName = "nvarchar"; v.Value = null; break;
                case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                    {
                        bool unicode = t == 0xE7 || t == 0xEF;
                        v.TypeName = unicode ? "nvarchar" : "varchar";
                        int max = r.UShort(); r.Take(5);
                        byte[] data = max == 0xFFFF ? ReadPlp(r) : ReadUShortLen(r);
                        v.Value = data == null ? null : unicode ? Encoding.Unicode.GetString(data) : Latin1.GetString(data);
                        break;
                    }
                case 0xA5: case 0xAD:
                    {
                        v.TypeName = "varbinary";
                        int max = r.UShort();
                        v.Value = max == 0xFFFF ? ReadPlp(r) : ReadUShortLen(r);
                        break;
                    }
                case 0x23: case 0x63: case 0x22:
                    {
                        v.TypeName = t == 0x22 ? "varbinary" : "nvarchar";
                        r.Take(4);
                        if (t != 0x22) r.Take(5);
                        int n = r.Int();
                        byte[] data = n == -1 ? null : r.Take(n);
                        v.Value = data == null ? null : t == 0x22 ? (object)data : t == 0x63 ? Encoding.Unicode.GetString(data) : Latin1.GetString(data);
                        break;
                    }
                default: throw new SqlError(50000, "Unsupported parameter type 0x" + t.ToString("X2"));
            }
        }

        private static object ReadInt(Reader r, int n)
        {
            switch (n)
            {
                case 0: return null;
                case 1: return (long)r.Byte();
                case 2: return (long)BitConverter.ToInt16(r.Take(2), 0);
                case 4: return (long)BitConverter.ToInt32(r.Take(4), 0);
                default: return BitConverter.ToInt64(r.Take(8), 0);
            }
        }

        private static DateTime ReadDateTime(Reader r, int n)
        {
            if (n == 4)
            {
                int days = BitConverter.ToUInt16(r.Take(2), 0), minutes = BitConverter.ToUInt16(r.Take(2), 0);
                return new DateTime(1900, 1, 1).AddDays(days).AddMinutes(minutes);
            }
            int d = BitConverter.ToInt32(r.Take(4), 0);
            uint ticks = BitConverter.ToUInt32(r.Take(4), 0);
            return new DateTime(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Round(ticks * 10 / 3.0));
        }

        private static double ReadDecimal(Reader r, int n, int scale)
        {
            bool positive = r.Byte() == 1;
            byte[] mag = r.Take(n - 1);
            double value = 0;
            for (int i = mag.Length - 1; i >= 0; i--) value = value * 256 + mag[i];
            value /= Math.Pow(10, scale);
            return positive ? value : -value;
        }

        private static byte[] ReadUShortLen(Reader r)
        {
            int n = r.UShort();
            return n == 0xFFFF ? null : r.Take(n);
        }

        private static byte[] ReadPlp(Reader r)
        {
            ulong total = r.ULong();
            if (total == ulong.MaxValue) return null;
            var data = new MemoryStream();
            while (true)
            {
                int n = r.Int();
                if (n == 0) return data.ToArray();
                data.Write(r.Take(n), 0, n);
            }
        }

        // ---------- answers ----------

        private static byte[] ErrorAnswer(SqlError e)
        {
            var w = new TokenWriter();
            w.Error(e);
            w.Done(0xFD, 0x0002, 0);
            return w.ToArray();
        }

        private static byte[] Done(byte token, int status, long count)
        {
            var w = new TokenWriter();
            w.Done(token, status, count);
            return w.ToArray();
        }

        private static void WriteResult(TokenWriter w, Result r, byte doneToken, bool more)
        {
            if (r.Columns == null)
            {
                w.Done(doneToken, (more ? 0x0001 : 0) | 0x0010, r.RowsAffected);
                return;
            }
            w.Byte(0x81);
            w.UShort(r.Columns.Count);
            foreach (var c in r.Columns)
            {
                w.Int(0);       // user type
                // Every column is marked nullable whatever the engine's schema says, where SQL
                // Server reports each column's real nullability.
                w.UShort(0x0009);  // nullable, updatable unknown
                WriteTypeInfo(w, c);
                w.BVarChar(c.Name);
            }
            foreach (var row in r.Rows)
            {
                w.Byte(0xD1);
                for (int i = 0; i < r.Columns.Count; i++) WriteValue(w, r.Columns[i], row[i]);
            }
            w.Done(doneToken, (more ? 0x0001 : 0) | 0x0010, r.Rows.Count, true);
        }

        private static void WriteTypeInfo(TokenWriter w, Column c)
        {
            switch (c.Kind)
            {
                case ColumnKind.Int: w.Byte(0x26); w.Byte((byte)c.Size); break;
                case ColumnKind.Bit: w.Byte(0x68); w.Byte(1); break;
                case ColumnKind.Float: w.Byte(0x6D); w.Byte((byte)c.Size); break;
                case ColumnKind.DateTime: w.Byte(0x6F); w.Byte(8); break;
                case ColumnKind.Text: w.Byte(0xE7); w.UShort(c.Size == 0 ? 0xFFFF : c.Size); w.Bytes(Collation); break;
                case ColumnKind.Binary: w.Byte(0xA5); w.UShort(0xFFFF); break;
            }
        }

        private static void WriteValue(TokenWriter w, Column c, object v)
        {
            bool isNull = v == null || v is DBNull;
            switch (c.Kind)
            {
                case ColumnKind.Int:
                    if (isNull) { w.Byte(0); break; }
                    long l = Convert.ToInt64(v);
                    w.Byte((byte)c.Size);
                    if (c.Size == 1) w.Byte((byte)l);
                    else if (c.Size == 2) w.Bytes(BitConverter.GetBytes((short)l));
                    else if (c.Size == 4) w.Int((int)l);
                    else w.Bytes(BitConverter.GetBytes(l));
                    break;
                case ColumnKind.Bit:
                    if (isNull) { w.Byte(0); break; }
                    w.Byte(1); w.Byte((byte)(Convert.ToInt64(v) != 0 ? 1 : 0));
                    break;
                case ColumnKind.Float:
                    if (isNull) { w.Byte(0); break; }
                    w.Byte((byte)c.Size);
                    if (c.Size == 4) w.Bytes(BitConverter.GetBytes(Convert.ToSingle(v)));
                    else w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v)));
                    break;
                case ColumnKind.DateTime:
                    if (isNull) { w.Byte(0); break; }
                    DateTime d = (DateTime)v;
                    w.Byte(8);
                    w.Int((d.Date - new DateTime(1900, 1, 1)).Days);
                    w.Int((int)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3));
                    break;
                case ColumnKind.Text:
                    if (c.Size != 0)
                    {
                        if (isNull) { w.UShort(0xFFFF); break; }
                        byte[] s = Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                        w.UShort(s.Length); w.Bytes(s);
                    }
                    else WritePlp(w, isNull ? null : Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture)));
                    break;
                case ColumnKind.Binary:
                    WritePlp(w, isNull ? null : v as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(v)));
                    break;
            }
        }

        private static void WritePlp(TokenWriter w, byte[] data)
        {
            if (data == null) { w.Bytes(BitConverter.GetBytes(ulong.MaxValue)); return; }
            w.Bytes(BitConverter.GetBytes((ulong)data.Length));
            if (data.Length > 0) { w.Int(data.Length); w.Bytes(data); }
            w.Int(0);
        }

        private class Reader
        {
            private readonly byte[] p;
            public int Pos;
            public Reader(byte[] p, int pos) { this.p = p; Pos = pos; }
            public bool End { get { return Pos >= p.Length; } }
            public byte Byte() { return p[Pos++]; }
            public int UShort() { int v = BitConverter.ToUInt16(p, Pos); Pos += 2; return v; }
            public int Int() { int v = BitConverter.ToInt32(p, Pos); Pos += 4; return v; }
            public ulong ULong() { ulong v = BitConverter.ToUInt64(p, Pos); Pos += 8; return v; }
            public byte[] Take(int n) { var b = new byte[n]; Buffer.BlockCopy(p, Pos, b, 0, n); Pos += n; return b; }
            public string Utf16(int chars) { return Encoding.Unicode.GetString(Take(chars * 2)); }
        }
    }

    /// <summary>Builds a token stream (little-endian unless said).</summary>
    public class TokenWriter
    {
        private readonly MemoryStream m = new MemoryStream();
        public int Length { get { return (int)m.Length; } }
        public byte[] ToArray() { return m.ToArray(); }
        public void Byte(byte b) { m.WriteByte(b); }
        public void Bytes(byte[] b) { m.Write(b, 0, b.Length); }
        public void UShort(int v) { Byte((byte)v); Byte((byte)(v >> 8)); }
        public void UShortBE(int v) { Byte((byte)(v >> 8)); Byte((byte)v); }
        public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
        public void BVarChar(string s) { Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void USVarChar(string s) { UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        public void EnvChange(byte type, string newValue, string oldValue)
        {
            var e = new TokenWriter();
            e.Byte(type); e.BVarChar(newValue); e.BVarChar(oldValue);
            Byte(0xE3); UShort(e.Length); Bytes(e.ToArray());
        }

        /// <summary>DONE, DONEPROC or DONEINPROC; the client counts rows only where the command is not a SELECT (0xC1).</summary>
        public void Done(byte token, int status, long count, bool select = false)
        {
            Byte(token); UShort(status); UShort(select ? 0xC1 : 0xC3); Bytes(BitConverter.GetBytes(count));
        }

        public void Error(SqlError e)
        {
            var t = new TokenWriter();
            t.Int(e.Number); t.Byte(e.State); t.Byte(e.Class);
            t.USVarChar(e.Message.Length > 4000 ? e.Message.Substring(0, 4000) : e.Message);
            // The server name is always "localhost" and the line number always 1, not the server's
            // own name and the failing line that SQL Server reports.
            t.BVarChar("localhost"); t.BVarChar(e.Procedure ?? ""); t.Int(1);
            Byte(0xAA); UShort(t.Length); Bytes(t.ToArray());
        }
    }
}
