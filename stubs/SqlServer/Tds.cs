// Stands in for SQL Server's network side: the TDS 7.4 packets (PRELOGIN, LOGIN7, SQL batch, RPC,
// transaction manager requests) and the token stream it answers with (ENVCHANGE, LOGINACK, COLMETADATA,
// ROW, DONE, ERROR, ...).
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Builds the server's replies as TDS token streams and reads what a client sends. TdsWriter
    /// collects tokens in Buf, and Send cuts that buffer into packets and then empties it.
    /// TdsReader.ReadMessage joins packets until one carries the end-of-message bit, and the other
    /// TdsReader methods then parse the joined bytes, such as RPC parameter values.
    /// </summary>
    enum Kind { Int, BigInt, Bit, Float, DateTime, Money, NVarChar, NVarCharMax }

    class ResultSet
    {
        public string[] Names;
        public Kind[] Kinds;
        public string[] BaseTables;   // browse mode: base table per column (null = expression)
        public string[] BaseColumns;
        public bool[] Keys;
        public bool[] Identity;
        public bool[] NotNull;
        public List<object[]> Rows = new List<object[]>();
    }

    class TdsWriter
    {
        public readonly MemoryStream Buf = new MemoryStream();
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        public const ushort DoneMore = 1, DoneError = 2, DoneInXact = 4, DoneCount = 0x10, DoneAttn = 0x20;

        public void B(byte b) => Buf.WriteByte(b);
        public void Bytes(byte[] b) => Buf.Write(b, 0, b.Length);
        public void U16(int v) { B((byte)v); B((byte)(v >> 8)); }
        public void I32(int v) => Bytes(BitConverter.GetBytes(v));
        public void I64(long v) => Bytes(BitConverter.GetBytes(v));
        public void BVarChar(string s) { s = s ?? ""; B((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { s = s ?? ""; U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        // token with a ushort length prefix, body written by f
        void Sized(byte token, Action<TdsWriter> f)
        {
            var w = new TdsWriter(); f(w);
            B(token); U16((int)w.Buf.Length); w.Buf.WriteTo(Buf);
        }

        public void EnvChange(byte type, string nv, string ov) => Sized(0xE3, w => { w.B(type); w.BVarChar(nv); w.BVarChar(ov); });
        public void EnvChangeBytes(byte type, byte[] nv, byte[] ov) => Sized(0xE3, w =>
        {
            w.B(type); w.B((byte)nv.Length); w.Bytes(nv); w.B((byte)ov.Length); w.Bytes(ov);
        });
        public void Collation5() => Bytes(Collation);

        public void LoginAck() => Sized(0xAD, w =>
        {
            w.B(1); w.B(0x74); w.B(0); w.B(0); w.B(4);
            // In this stub the login acknowledgement always carries the same interface version,
            // program name and program version, while SQL Server reports its own.
            w.BVarChar("Microsoft SQL Server"); w.B(12); w.B(0); w.B(0x10); w.B(0);
        });

        public void Error(int number, string msg, byte cls = 16, string proc = "", int line = 1, byte token = 0xAA) => Sized(token, w =>
        {
            w.I32(number); w.B(1); w.B(cls); w.UsVarChar(msg); w.BVarChar("127.0.0.1"); w.BVarChar(proc); w.I32(line);
        });

        public void Done(ushort status, ushort curCmd, long count, byte token = 0xFD)
        {
            B(token); U16(status); U16(curCmd); I64(count);
        }

        public void ReturnStatus(int v) { B(0x79); I32(v); }

        public void Result(ResultSet rs, bool browse, bool rows)
        {
            int n = rs.Names.Length;
            // A NOT NULL column goes out as SQL Server sends it: without fNullable, and then (SqlClient reads it
            // so) with the fixed-length type and no length byte before each value. An identity column is
            // NOT NULL and read-only. A column holding NULL here (outer join) stays nullable.
            var notNull = new bool[n];
            for (int i = 0; i < n; i++)
                notNull[i] = rs.NotNull != null && rs.NotNull[i] && rs.Rows.TrueForAll(r => r[i] != null && !(r[i] is DBNull));
            B(0x81); U16(n);
            for (int i = 0; i < n; i++)
            {
                I32(0);
                int flags = 0x01 | 0x08 /* nullable, updatable unknown */;
                if (rs.Identity != null && rs.Identity[i]) flags = 0x11;
                else if (browse && rs.BaseTables != null && rs.BaseTables[i] == null) flags = 0x01;
                if (notNull[i]) flags &= ~0x01;
                U16(flags);
                bool f = notNull[i];
                switch (rs.Kinds[i])
                {
                    case Kind.Int: if (f) B(0x38); else { B(0x26); B(4); } break;
                    case Kind.BigInt: if (f) B(0x7F); else { B(0x26); B(8); } break;
                    case Kind.Bit: if (f) B(0x32); else { B(0x68); B(1); } break;
                    case Kind.Float: if (f) B(0x3E); else { B(0x6D); B(8); } break;
                    case Kind.DateTime: if (f) B(0x3D); else { B(0x6F); B(8); } break;
                    case Kind.Money: if (f) B(0x3C); else { B(0x6E); B(8); } break;
                    // In this stub both string kinds always carry the same collation, and NVarChar
                    // columns always declare 8000 bytes, while SQL Server sends each column's own
                    // collation and declared length.
                    case Kind.NVarChar: B(0xE7); U16(8000); Collation5(); break;
                    default: B(0xE7); U16(0xFFFF); Collation5(); break;
                }
                BVarChar(rs.Names[i]);
            }
            if (browse && rs.BaseTables != null)
            {
                var tables = new List<string>();
                foreach (var t in rs.BaseTables) if (t != null && !tables.Contains(t)) tables.Add(t);
                Sized(0xA4, w => { foreach (var t in tables) { w.B(1); w.UsVarChar(t); } });
                Sized(0xA5, w =>
                {
                    for (int i = 0; i < n; i++)
                    {
                        string t = rs.BaseTables[i];
                        w.B((byte)(i + 1)); w.B((byte)(t == null ? 0 : tables.IndexOf(t) + 1));
                        byte st = (byte)(t == null ? 0x04 : 0);
                        if (rs.Keys[i]) st |= 0x08;
                        bool diff = t != null && rs.BaseColumns[i] != null && !string.Equals(rs.BaseColumns[i], rs.Names[i], StringComparison.Ordinal);
                        if (diff) st |= 0x20;
                        w.B(st);
                        if (diff) w.BVarChar(rs.BaseColumns[i]);
                    }
                });
            }
            if (!rows) return;
            foreach (var row in rs.Rows)
            {
                B(0xD1);
                for (int i = 0; i < n; i++) Value(rs.Kinds[i], row[i], notNull[i]);
            }
        }

        // fixedLen: the column went out with a fixed-length type, so no length byte precedes the value
        void Value(Kind k, object v, bool fixedLen)
        {
            if (v == null || v is DBNull)
            {
                if (k == Kind.NVarChar) U16(0xFFFF);
                else if (k == Kind.NVarCharMax) I64(-1);
                else B(0);
                return;
            }
            void Len(byte len) { if (!fixedLen) B(len); }
            switch (k)
            {
                case Kind.Int: Len(4); I32(Convert.ToInt32(v)); break;
                case Kind.BigInt: Len(8); I64(Convert.ToInt64(v)); break;
                case Kind.Bit: Len(1); B((byte)(Convert.ToBoolean(v) ? 1 : 0)); break;
                case Kind.Float: Len(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); break;
                case Kind.DateTime:
                    {
                        var d = (DateTime)v;
                        var baseDate = new DateTime(1900, 1, 1);
                        int days = (int)Math.Floor((d.Date - baseDate).TotalDays);
                        uint ticks = (uint)Math.Round((d - d.Date).TotalMilliseconds * 0.3, MidpointRounding.AwayFromZero);
                        Len(8); I32(days); Bytes(BitConverter.GetBytes(ticks)); break;
                    }
                case Kind.Money:
                    {
                        long m = (long)Math.Round(Convert.ToDecimal(v) * 10000m);
                        Len(8); I32((int)(m >> 32)); Bytes(BitConverter.GetBytes((uint)(m & 0xFFFFFFFF))); break;
                    }
                case Kind.NVarChar:
                    {
                        var b = Encoding.Unicode.GetBytes(Convert.ToString(v, Engine.Inv));
                        U16(b.Length); Bytes(b); break;
                    }
                default:
                    {
                        var b = Encoding.Unicode.GetBytes(Convert.ToString(v, Engine.Inv));
                        I64(b.Length);
                        if (b.Length > 0) { I32(b.Length); Bytes(b); }
                        I32(0); break;
                    }
            }
        }

        public void Send(Stream s, int packetSize)
        {
            var data = Buf.ToArray();
            int max = packetSize - 8, off = 0; byte id = 1;
            do
            {
                int len = Math.Min(max, data.Length - off);
                // In this stub every reply packet carries session id 51, while SQL Server puts the
                // client's own session id there.
                var hdr = new byte[] { 0x04, (byte)(off + len >= data.Length ? 1 : 0), (byte)((len + 8) >> 8), (byte)(len + 8), 0, 51, id++, 0 };
                s.Write(hdr, 0, 8); s.Write(data, off, len); off += len;
            } while (off < data.Length);
            s.Flush();
            Buf.SetLength(0);
        }
    }

    // Reads client messages and parameter values.
    class TdsReader
    {
        readonly byte[] d; public int P;
        public TdsReader(byte[] data, int pos = 0) { d = data; P = pos; }
        public bool More => P < d.Length;
        public byte B() => d[P++];
        public ushort U16() { P += 2; return BitConverter.ToUInt16(d, P - 2); }
        public int I32() { P += 4; return BitConverter.ToInt32(d, P - 4); }
        public long I64() { P += 8; return BitConverter.ToInt64(d, P - 8); }
        public byte[] Bytes(int n) { var r = new byte[n]; Array.Copy(d, P, r, 0, n); P += n; return r; }
        public string Chars(int n) { P += n * 2; return Encoding.Unicode.GetString(d, P - n * 2, n * 2); }
        public string BVarChar() => Chars(B());
        public void SkipAllHeaders() { int len = BitConverter.ToInt32(d, P); P += len; }

        public static byte[] ReadMessage(Stream s, out byte type)
        {
            var ms = new MemoryStream(); type = 0;
            var hdr = new byte[8];
            while (true)
            {
                if (!Fill(s, hdr, 8)) return null;
                type = hdr[0];
                int len = (hdr[2] << 8) | hdr[3];
                var body = new byte[len - 8];
                if (!Fill(s, body, body.Length)) return null;
                ms.Write(body, 0, body.Length);
                if ((hdr[1] & 1) != 0) return ms.ToArray();
            }
        }

        static bool Fill(Stream s, byte[] b, int n)
        {
            int off = 0;
            while (off < n) { int r = s.Read(b, off, n - off); if (r <= 0) return false; off += r; }
            return true;
        }

        // One RPC parameter: TYPE_INFO then its value.
        public object ParamValue()
        {
            byte t = B();
            switch (t)
            {
                case 0x1F: return null;
                case 0x30: return (int)B();
                case 0x34: return (int)(short)U16();
                case 0x38: return I32();
                case 0x7F: return I64();
                case 0x32: return B() != 0;
                case 0x3B: return (double)BitConverter.ToSingle(Bytes(4), 0);
                case 0x3E: return BitConverter.ToDouble(Bytes(8), 0);
                case 0x3D: return DateTimeValue(8);
                case 0x3A: return DateTimeValue(4);
                case 0x3C: return MoneyValue(8);
                case 0x7A: return MoneyValue(4);
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        B(); int len = B();
                        if (len == 0) return null;
                        switch (t)
                        {
                            case 0x26: return len == 1 ? (object)(int)B() : len == 2 ? (int)(short)U16() : len == 4 ? (object)I32() : I64();
                            case 0x68: return B() != 0;
                            case 0x6D: return len == 4 ? BitConverter.ToSingle(Bytes(4), 0) : BitConverter.ToDouble(Bytes(8), 0);
                            case 0x6E: return MoneyValue(len);
                            case 0x6F: return DateTimeValue(len);
                            default: return new Guid(Bytes(16)).ToString();
                        }
                    }
                case 0x6A: case 0x6C:
                    {
                        B(); B(); int scale = B(); int len = B();
                        if (len == 0) return null;
                        bool pos = B() == 1; var mag = new byte[16]; Array.Copy(Bytes(len - 1), mag, len - 1);
                        return new decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), !pos, (byte)scale);
                    }
                case 0x28: { int len = B(); return len == 0 ? null : (object)Date3(); }
                case 0x29: case 0x2A: case 0x2B:
                    {
                        int scale = B(); int len = B();
                        if (len == 0) return null;
                        int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                        var tb = Bytes(tl); long ticks = 0;
                        for (int i = tl - 1; i >= 0; i--) ticks = ticks * 256 + tb[i];
                        for (int i = scale; i < 7; i++) ticks *= 10;
                        if (t == 0x29) return new DateTime(1900, 1, 1).AddTicks(ticks);
                        var dt = Date3().AddTicks(ticks);
                        if (t == 0x2B) { short off = (short)U16(); dt = dt.AddMinutes(off); }
                        return dt;
                    }
                case 0xA7: case 0xAF: case 0xE7: case 0xEF: case 0xA5: case 0xAD:
                    {
                        int max = U16();
                        bool text = t != 0xA5 && t != 0xAD, uni = t == 0xE7 || t == 0xEF;
                        if (text) Bytes(5);
                        byte[] b;
                        if (max == 0xFFFF) b = Plp();
                        else { int len = U16(); b = len == 0xFFFF ? null : Bytes(len); }
                        if (b == null) return null;
                        return !text ? (object)b : uni ? Encoding.Unicode.GetString(b) : Encoding.GetEncoding(1252).GetString(b);
                    }
                case 0x23: case 0x63: case 0x22:
                    {
                        I32(); if (t != 0x22) Bytes(5);
                        int len = I32(); if (len == -1) return null;
                        var b = Bytes(len);
                        return t == 0x22 ? (object)b : t == 0x63 ? Encoding.Unicode.GetString(b) : Encoding.GetEncoding(1252).GetString(b);
                    }
                case 0xF1:
                    {
                        if (B() != 0) { BVarChar(); BVarChar(); Chars(U16()); }
                        var b = Plp(); return b == null ? null : Encoding.Unicode.GetString(b);
                    }
                // Types not listed here throw in this stub, while SQL Server also accepts other
                // parameter types, such as sql_variant and table-valued parameters.
                default: throw new NotSupportedException("parameter type 0x" + t.ToString("X2"));
            }
        }

        byte[] Plp()
        {
            long total = I64();
            if (total == -1) return null;
            var ms = new MemoryStream();
            while (true) { int len = I32(); if (len == 0) break; ms.Write(Bytes(len), 0, len); }
            return ms.ToArray();
        }

        DateTime Date3() { var b = Bytes(3); return new DateTime(1, 1, 1).AddDays(b[0] | (b[1] << 8) | (b[2] << 16)); }

        DateTime DateTimeValue(int len)
        {
            if (len == 4) { int days = U16(); int mins = U16(); return new DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins); }
            int dd = I32(); uint ticks = (uint)I32();
            return new DateTime(1900, 1, 1).AddDays(dd).AddMilliseconds(Math.Round(ticks / 0.3));
        }

        decimal MoneyValue(int len)
        {
            if (len == 4) return I32() / 10000m;
            long hi = I32(); long lo = (uint)I32();
            return ((hi << 32) | lo) / 10000m;
        }
    }
}
