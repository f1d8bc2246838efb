// SQL Server stand-in: TDS wire encoding. TdsReader decodes RPC parameter values (TYPE_INFO + value);
// TdsWriter encodes the server's tokens (LOGINACK, ENVCHANGE, COLMETADATA, ROW, DONE, ERROR, ...).
using System;
using System.Collections.Generic;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class TdsReader
    {
        private readonly byte[] _p;
        private int _o;
        public TdsReader(byte[] p, int off) { _p = p; _o = off; }
        public bool End { get { return _o >= _p.Length; } }
        public byte Peek() { return _p[_o]; }
        public byte Byte() { return _p[_o++]; }
        public int UShort() { int v = BitConverter.ToUInt16(_p, _o); _o += 2; return v; }
        public int Int() { int v = BitConverter.ToInt32(_p, _o); _o += 4; return v; }
        public long Long() { long v = BitConverter.ToInt64(_p, _o); _o += 8; return v; }
        public byte[] Bytes(int n) { var b = new byte[n]; Buffer.BlockCopy(_p, _o, b, 0, n); _o += n; return b; }
        public string UnicodeChars(int n) { var s = Encoding.Unicode.GetString(_p, _o, n * 2); _o += n * 2; return s; }

        private byte[] Plp()
        {
            ulong total = (ulong)Long();
            if (total == 0xFFFFFFFFFFFFFFFF) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int n = Int();
                if (n == 0) break;
                ms.Write(_p, _o, n);
                _o += n;
            }
            return ms.ToArray();
        }

        public TdsParam ParamValue()
        {
            var prm = new TdsParam();
            byte t = Byte();
            prm.Type = t;
            object v = DBNull.Value;
            switch (t)
            {
                case 0x26: // INTN
                    {
                        Byte();
                        int len = Byte();
                        if (len == 1) v = (int)Byte();
                        else if (len == 2) v = (int)(short)UShort();
                        else if (len == 4) v = Int();
                        else if (len == 8) v = Long();
                        break;
                    }
                case 0x30: v = (int)Byte(); break;
                case 0x34: v = (int)(short)UShort(); break;
                case 0x38: v = Int(); break;
                case 0x7F: v = Long(); break;
                case 0x32: v = Byte() != 0; break;
                case 0x68: // BITN
                    {
                        Byte();
                        int len = Byte();
                        if (len == 1) v = Byte() != 0;
                        break;
                    }
                case 0x6D: // FLTN
                    {
                        Byte();
                        int len = Byte();
                        if (len == 4) v = (double)BitConverter.ToSingle(Bytes(4), 0);
                        else if (len == 8) v = BitConverter.ToDouble(Bytes(8), 0);
                        break;
                    }
                case 0x6E: // MONEYN
                    {
                        Byte();
                        int len = Byte();
                        if (len == 4) v = Int() / 10000m;
                        else if (len == 8)
                        {
                            long hi = (uint)Int(); long lo = (uint)Int();
                            v = ((hi << 32) | lo) / 10000m;
                        }
                        break;
                    }
                case 0x6F: // DATETIMN
                    {
                        Byte();
                        int len = Byte();
                        if (len == 4) { int days = UShort(); int mins = UShort(); v = new DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins); }
                        else if (len == 8) { int days = Int(); uint ticks = (uint)Int(); v = new DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0)); }
                        break;
                    }
                case 0x6A:
                case 0x6C: // DECIMALN / NUMERICN
                    {
                        Byte(); Byte(); int scale = Byte();
                        int len = Byte();
                        if (len > 0)
                        {
                            int sign = Byte();
                            var mag = Bytes(len - 1);
                            var bi = new BigInteger(Concat(mag, new byte[] { 0 }));
                            decimal d = (decimal)bi;
                            for (int i = 0; i < scale; i++) d /= 10m;
                            v = sign == 1 ? d : -d;
                        }
                        break;
                    }
                case 0x24: // GUID
                    {
                        Byte();
                        int len = Byte();
                        if (len == 16) v = new Guid(Bytes(16));
                        break;
                    }
                case 0x28: // DATEN
                    {
                        int len = Byte();
                        if (len == 3) { var b = Bytes(3); v = new DateTime(1, 1, 1).AddDays(b[0] | (b[1] << 8) | (b[2] << 16)); }
                        break;
                    }
                case 0x29: // TIMEN
                case 0x2A: // DATETIME2N
                case 0x2B: // DATETIMEOFFSETN
                    {
                        int scale = Byte();
                        int len = Byte();
                        if (len > 0)
                        {
                            var b = Bytes(len);
                            int tlen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                            long tv = 0;
                            for (int i = tlen - 1; i >= 0; i--) tv = (tv << 8) | b[i];
                            for (int i = scale; i < 7; i++) tv *= 10;
                            var time = new TimeSpan(tv);
                            if (t == 0x29) v = time;
                            else
                            {
                                int days = b[tlen] | (b[tlen + 1] << 8) | (b[tlen + 2] << 16);
                                var dt = new DateTime(1, 1, 1).AddDays(days).Add(time);
                                if (t == 0x2B) { int offMin = (short)(b[tlen + 3] | (b[tlen + 4] << 8)); dt = dt.AddMinutes(offMin); }
                                v = dt;
                            }
                        }
                        break;
                    }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: // NVARCHAR NCHAR VARCHAR CHAR
                    {
                        bool uni = t == 0xE7 || t == 0xEF;
                        int max = UShort();
                        Bytes(5); // collation
                        byte[] data;
                        if (max == 0xFFFF) data = Plp();
                        else { int len = UShort(); data = len == 0xFFFF ? null : Bytes(len); }
                        if (data != null) v = uni ? Encoding.Unicode.GetString(data) : Encoding.Default.GetString(data);
                        break;
                    }
                case 0xA5: case 0xAD: // VARBINARY BINARY
                    {
                        int max = UShort();
                        byte[] data;
                        if (max == 0xFFFF) data = Plp();
                        else { int len = UShort(); data = len == 0xFFFF ? null : Bytes(len); }
                        if (data != null) v = data;
                        break;
                    }
                case 0x63: case 0x23: case 0x22: // NTEXT TEXT IMAGE
                    {
                        Int();
                        if (t != 0x22) Bytes(5);
                        int len = Int();
                        if (len >= 0)
                        {
                            var data = Bytes(len);
                            v = t == 0x63 ? Encoding.Unicode.GetString(data) : t == 0x23 ? (object)Encoding.Default.GetString(data) : data;
                        }
                        break;
                    }
                case 0xF1: // XML
                    {
                        if (Byte() != 0) throw new NotSupportedException("typed XML parameter");
                        var data = Plp();
                        if (data != null) v = Encoding.Unicode.GetString(data);
                        break;
                    }
                default:
                    throw new NotSupportedException("parameter type 0x" + t.ToString("X2"));
            }
            prm.Value = v;
            return prm;
        }

        private static byte[] Concat(byte[] a, byte[] b)
        {
            var r = new byte[a.Length + b.Length];
            Buffer.BlockCopy(a, 0, r, 0, a.Length);
            Buffer.BlockCopy(b, 0, r, a.Length, b.Length);
            return r;
        }
    }

    /// <summary>The column kinds the stand-in sends in COLMETADATA.</summary>
    internal enum ColKind { Int1, Int2, Int4, Int8, Bit, Float4, Float8, Decimal, DateTime, Guid, NVarChar, NVarCharMax, VarBinary, VarBinaryMax }

    internal sealed class ColInfo
    {
        public string Name;
        public ColKind Kind;
        public int Precision = 18, Scale = 0;
        public bool Identity, Key, Hidden, Expression, ReadOnly;
        public int TableNo;            // 1-based index into the TABNAME list (0 = none)
        public string BaseColumn;      // when different from Name
    }

    internal sealed class TdsWriter
    {
        private readonly MemoryStream _ms = new MemoryStream();
        private static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS

        public byte[] ToArray() { return _ms.ToArray(); }
        public long Length { get { return _ms.Length; } }

        public void B(byte b) { _ms.WriteByte(b); }
        public void U16(int v) { _ms.WriteByte((byte)v); _ms.WriteByte((byte)(v >> 8)); }
        public void I32(int v) { var b = BitConverter.GetBytes(v); _ms.Write(b, 0, 4); }
        public void I64(long v) { var b = BitConverter.GetBytes(v); _ms.Write(b, 0, 8); }
        public void Raw(byte[] b) { _ms.Write(b, 0, b.Length); }
        public void BVarChar(string s) { s = s ?? ""; B((byte)s.Length); Raw(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { s = s ?? ""; U16(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }

        private void WithLength(Action<TdsWriter> body)
        {
            var inner = new TdsWriter();
            body(inner);
            var b = inner.ToArray();
            U16(b.Length);
            Raw(b);
        }

        public void EnvChangeString(byte type, string newV, string oldV)
        {
            B(0xE3);
            WithLength(x => { x.B(type); x.BVarChar(newV); x.BVarChar(oldV); });
        }

        public void EnvChangeCollation()
        {
            B(0xE3);
            WithLength(x => { x.B(7); x.B(5); x.Raw(Collation); x.B(0); });
        }

        public void EnvChangeTran(byte type, byte[] newV, byte[] oldV)
        {
            B(0xE3);
            WithLength(x => { x.B(type); x.B((byte)newV.Length); x.Raw(newV); x.B((byte)oldV.Length); x.Raw(oldV); });
        }

        public void LoginAck()
        {
            B(0xAD);
            WithLength(x =>
            {
                x.B(1);
                x.Raw(new byte[] { 0x74, 0x00, 0x00, 0x04 });
                x.BVarChar("Microsoft SQL Server");
                x.Raw(new byte[] { 16, 0, 0x03, 0xE8 });
            });
        }

        public void Info(int number, string msg) { Message(0xAB, number, 0, msg); }
        public void Error(int number, byte cls, string msg) { Message(0xAA, number, cls, msg); }

        private void Message(byte token, int number, byte cls, string msg)
        {
            B(token);
            WithLength(x =>
            {
                x.I32(number); x.B(1); x.B(cls);
                x.UsVarChar(msg);
                x.BVarChar("NORVIVEX");
                x.BVarChar("");
                x.I32(1);
            });
        }

        // status: 0x01 MORE, 0x02 ERROR, 0x10 COUNT, 0x20 ATTN
        public void Done(int status, int curCmd, long rows) { B(0xFD); U16(status); U16(curCmd); I64(rows); }
        public void DoneInProc(int status, int curCmd, long rows) { B(0xFF); U16(status); U16(curCmd); I64(rows); }
        public void DoneProc(int status, int curCmd, long rows) { B(0xFE); U16(status); U16(curCmd); I64(rows); }
        public void ReturnStatus(int v) { B(0x79); I32(v); }

        public void ColMetadata(IList<ColInfo> cols)
        {
            B(0x81);
            U16(cols.Count);
            foreach (var c in cols)
            {
                I32(0); // user type
                int flags = 0x0001; // nullable
                if (c.Identity) flags |= 0x0010;
                if (!c.ReadOnly && !c.Identity && !c.Expression) flags |= 0x0008; // updateable (SqlClient reads these bits with mask 0x0B)
                if (c.Hidden) flags |= 0x2000;
                U16(flags);
                switch (c.Kind)
                {
                    case ColKind.Int1: B(0x26); B(1); break;
                    case ColKind.Int2: B(0x26); B(2); break;
                    case ColKind.Int4: B(0x26); B(4); break;
                    case ColKind.Int8: B(0x26); B(8); break;
                    case ColKind.Bit: B(0x68); B(1); break;
                    case ColKind.Float4: B(0x6D); B(4); break;
                    case ColKind.Float8: B(0x6D); B(8); break;
                    case ColKind.Decimal: B(0x6A); B(17); B((byte)c.Precision); B((byte)c.Scale); break;
                    case ColKind.DateTime: B(0x6F); B(8); break;
                    case ColKind.Guid: B(0x24); B(16); break;
                    case ColKind.NVarChar: B(0xE7); U16(8000); Raw(Collation); break;
                    case ColKind.NVarCharMax: B(0xE7); U16(0xFFFF); Raw(Collation); break;
                    case ColKind.VarBinary: B(0xA5); U16(8000); break;
                    case ColKind.VarBinaryMax: B(0xA5); U16(0xFFFF); break;
                }
                BVarChar(c.Name);
            }
        }

        public void TabName(IList<string> tables)
        {
            B(0xA4);
            WithLength(x =>
            {
                foreach (var t in tables) { x.B(1); x.UsVarChar(t); }
            });
        }

        public void ColInfoToken(IList<ColInfo> cols)
        {
            B(0xA5);
            WithLength(x =>
            {
                for (int i = 0; i < cols.Count; i++)
                {
                    var c = cols[i];
                    x.B((byte)(i + 1));
                    x.B((byte)c.TableNo);
                    int st = 0;
                    if (c.Expression) st |= 0x04;
                    if (c.Key) st |= 0x08;
                    if (c.Hidden) st |= 0x10;
                    bool diff = c.BaseColumn != null && c.BaseColumn != c.Name;
                    if (diff) st |= 0x20;
                    x.B((byte)st);
                    if (diff) x.BVarChar(c.BaseColumn);
                }
            });
        }

        public void Row(IList<ColInfo> cols, object[] values)
        {
            B(0xD1);
            for (int i = 0; i < cols.Count; i++) Value(cols[i], values[i]);
        }

        private static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        private void Value(ColInfo c, object v)
        {
            bool isNull = v == null || v is DBNull;
            switch (c.Kind)
            {
                case ColKind.Int1: case ColKind.Int2: case ColKind.Int4: case ColKind.Int8:
                    {
                        int len = c.Kind == ColKind.Int1 ? 1 : c.Kind == ColKind.Int2 ? 2 : c.Kind == ColKind.Int4 ? 4 : 8;
                        if (isNull) { B(0); return; }
                        long l = Convert.ToInt64(v);
                        B((byte)len);
                        if (len == 1) B((byte)l);
                        else if (len == 2) U16((int)l);
                        else if (len == 4) I32(checked((int)l));
                        else I64(l);
                        return;
                    }
                case ColKind.Bit:
                    if (isNull) { B(0); return; }
                    B(1); B((byte)(Convert.ToBoolean(v is byte[] ? (object)((byte[])v)[0] : v) ? 1 : 0));
                    return;
                case ColKind.Float4:
                    if (isNull) { B(0); return; }
                    B(4); Raw(BitConverter.GetBytes(Convert.ToSingle(v)));
                    return;
                case ColKind.Float8:
                    if (isNull) { B(0); return; }
                    B(8); Raw(BitConverter.GetBytes(Convert.ToDouble(v)));
                    return;
                case ColKind.Decimal:
                    {
                        if (isNull) { B(0); return; }
                        decimal d = Convert.ToDecimal(v);
                        d = Math.Round(d, c.Scale);
                        var bi = new BigInteger(Math.Abs(d));
                        // scale up by the column's scale
                        decimal frac = Math.Abs(d) - decimal.Truncate(Math.Abs(d));
                        bi = bi * BigInteger.Pow(10, c.Scale) + new BigInteger(frac * (decimal)Math.Pow(10, c.Scale));
                        B(17);
                        B((byte)(d < 0 ? 0 : 1));
                        var mag = bi.ToByteArray();
                        var buf = new byte[16];
                        Buffer.BlockCopy(mag, 0, buf, 0, Math.Min(16, mag.Length));
                        Raw(buf);
                        return;
                    }
                case ColKind.DateTime:
                    {
                        if (isNull) { B(0); return; }
                        DateTime dt = v is DateTime ? (DateTime)v : Convert.ToDateTime(v);
                        int days = (int)Math.Floor((dt.Date - Base1900).TotalDays);
                        uint ticks = (uint)Math.Round(dt.TimeOfDay.Ticks / (double)TimeSpan.TicksPerMillisecond * 0.3);
                        if (ticks >= 25920000) { ticks = 0; days++; }
                        B(8); I32(days); I32((int)ticks);
                        return;
                    }
                case ColKind.Guid:
                    {
                        if (isNull) { B(0); return; }
                        Guid g = v is Guid ? (Guid)v : new Guid(Convert.ToString(v));
                        B(16); Raw(g.ToByteArray());
                        return;
                    }
                case ColKind.NVarChar:
                    {
                        if (isNull) { U16(0xFFFF); return; }
                        var b = Encoding.Unicode.GetBytes(AsString(v));
                        U16(b.Length); Raw(b);
                        return;
                    }
                case ColKind.VarBinary:
                    {
                        if (isNull) { U16(0xFFFF); return; }
                        var b = (byte[])v;
                        U16(b.Length); Raw(b);
                        return;
                    }
                case ColKind.NVarCharMax:
                case ColKind.VarBinaryMax:
                    {
                        if (isNull) { I64(-1); return; }
                        var b = c.Kind == ColKind.NVarCharMax ? Encoding.Unicode.GetBytes(AsString(v)) : (byte[])v;
                        I64(b.Length);
                        if (b.Length > 0) { I32(b.Length); Raw(b); }
                        I32(0);
                        return;
                    }
            }
        }

        private static string AsString(object v)
        {
            if (v is string) return (string)v;
            if (v is byte[]) return Encoding.UTF8.GetString((byte[])v);
            if (v is DateTime) return ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss");
            if (v is IFormattable) return ((IFormattable)v).ToString(null, System.Globalization.CultureInfo.InvariantCulture);
            return Convert.ToString(v);
        }
    }
}
