// Stands in for Microsoft SQL Server: the TDS 7.4 packets and tokens that SqlClient exchanges with it.
using System.Net.Sockets;
using System.Text;

namespace SqlServer
{
    /// <summary>Reads whole TDS messages and writes replies split into packets.</summary>
    public class TdsStream
    {
        readonly NetworkStream net;
        public TdsStream(NetworkStream net) { this.net = net; }

        void ReadExact(byte[] b, int n)
        {
            for (int got = 0; got < n;)
            {
                int r = net.Read(b, got, n - got);
                if (r <= 0) throw new EndOfStreamException();
                got += r;
            }
        }

        /// <summary>One message: its packet type, the first packet's status and the joined payload.</summary>
        public (byte type, byte status, byte[] data) Read()
        {
            var ms = new MemoryStream();
            var h = new byte[8];
            byte type = 0, first = 0;
            bool start = true;
            while (true)
            {
                ReadExact(h, 8);
                if (start) { type = h[0]; first = h[1]; start = false; }
                int len = (h[2] << 8) | h[3];
                var b = new byte[len - 8];
                ReadExact(b, b.Length);
                ms.Write(b);
                if ((h[1] & 1) != 0 || type == 6) return (type, first, ms.ToArray());
            }
        }

        public void Send(byte type, byte[] data)
        {
            // Packets are always cut at 4096 bytes, whatever packet size the login asked for. A
            // real server splits its replies at the packet size it agreed with the client.
            const int max = 4096 - 8;
            int off = 0, id = 1;
            do
            {
                int n = Math.Min(max, data.Length - off);
                var p = new byte[n + 8];
                p[0] = type; p[1] = (byte)(off + n >= data.Length ? 1 : 0);
                // Header bytes 4-5 (the SPID) and byte 7 stay zero here. A real server puts the
                // session's SPID in bytes 4-5.
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[6] = (byte)id++;
                Buffer.BlockCopy(data, off, p, 8, n);
                net.Write(p, 0, p.Length);
                off += n;
            } while (off < data.Length);
        }
    }

    /// <summary>The kinds of column the stand-in sends; each maps to one .NET type in the client.</summary>
    public enum Col { Int, BigInt, Bit, Float, Decimal, DateTime, NVarChar, Binary }

    /// <summary>Builds a reply from tokens.</summary>
    public class Tokens
    {
        public readonly MemoryStream Ms = new MemoryStream();
        public readonly BinaryWriter W;
        public Tokens() { W = new BinaryWriter(Ms, Encoding.Unicode); }

        public void BVarChar(string s) { s ??= ""; W.Write((byte)s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { s ??= ""; W.Write((ushort)s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }

        public void EnvChange(byte kind, string now, string old)
        {
            var nb = Encoding.Unicode.GetBytes(now); var ob = Encoding.Unicode.GetBytes(old);
            W.Write((byte)0xE3); W.Write((ushort)(3 + nb.Length + ob.Length)); W.Write(kind);
            W.Write((byte)now.Length); W.Write(nb); W.Write((byte)old.Length); W.Write(ob);
        }

        public void EnvChangeBytes(byte kind, byte[] now, byte[] old)
        {
            W.Write((byte)0xE3); W.Write((ushort)(3 + now.Length + old.Length)); W.Write(kind);
            W.Write((byte)now.Length); W.Write(now); W.Write((byte)old.Length); W.Write(old);
        }

        // Arabic_CI_AS, the collation the program's databases are created with: LCID 0x0401, case-,
        // kana- and width-insensitive, sort id 0. Clients encode varchar values in its code page, 1256.
        public static readonly byte[] ArabicCiAs = { 0x01, 0x04, 0xD0, 0x00, 0x00 };
        public static readonly Encoding VarCharEncoding = CodePages();
        static Encoding CodePages() { Encoding.RegisterProvider(CodePagesEncodingProvider.Instance); return Encoding.GetEncoding(1256); }

        public void Collation() => EnvChangeBytes(7, ArabicCiAs, new byte[0]);

        public void LoginAck()
        {
            var prog = "Microsoft SQL Server";
            W.Write((byte)0xAD); W.Write((ushort)(1 + 4 + 1 + prog.Length * 2 + 4));
            // The acknowledgement always carries the same TDS version and server version, whatever
            // the client's login sent. A real server answers with the version it agreed on with
            // the client.
            W.Write((byte)1); W.Write(new byte[] { 0x74, 0, 0, 4 }); BVarChar(prog);
            W.Write(new byte[] { 15, 0, 0x07, 0xD0 });
        }

        public void Error(int number, byte cls, string msg, string proc = "", byte state = 1)
        {
            var body = new Tokens();
            body.W.Write(number); body.W.Write(state); body.W.Write(cls);
            // The server name and line number are fixed here. A real server sends its own instance
            // name and the line of the statement that failed.
            body.UsVarChar(msg); body.BVarChar("SQLSTANDIN"); body.BVarChar(proc); body.W.Write(1);
            W.Write((byte)0xAA); W.Write((ushort)body.Ms.Length); W.Write(body.Ms.ToArray());
        }

        public const ushort More = 1, HasError = 2, Count = 0x10;
        public void Done(byte token, ushort status, ushort cmd, long count)
        {
            W.Write(token); W.Write(status); W.Write(cmd); W.Write(count);
        }

        public void ReturnStatus(int v) { W.Write((byte)0x79); W.Write(v); }

        public void ColMetaData(IList<(string name, Col type, byte scale, bool big)> cols)
        {
            W.Write((byte)0x81); W.Write((ushort)cols.Count);
            foreach (var c in cols)
            {
                W.Write(0); W.Write((ushort)0x09);
                switch (c.type)
                {
                    case Col.Int: W.Write((byte)0x26); W.Write((byte)4); break;
                    case Col.BigInt: W.Write((byte)0x26); W.Write((byte)8); break;
                    case Col.Bit: W.Write((byte)0x68); W.Write((byte)1); break;
                    case Col.Float: W.Write((byte)0x6D); W.Write((byte)8); break;
                    // Precision is always sent as 38. A real server sends the column's declared
                    // precision.
                    case Col.Decimal: W.Write((byte)0x6A); W.Write((byte)17); W.Write((byte)38); W.Write(c.scale); break;
                    case Col.DateTime: W.Write((byte)0x6F); W.Write((byte)8); break;
                    case Col.NVarChar: W.Write((byte)0xE7); W.Write((ushort)(c.big ? 0xFFFF : 8000)); W.Write(ArabicCiAs); break;
                    case Col.Binary: W.Write((byte)0xA5); W.Write((ushort)(c.big ? 0xFFFF : 8000)); break;
                }
                BVarChar(c.name);
            }
        }

        /// <summary>One value in the column's type; v is already of the matching .NET type or null.</summary>
        public void Value(Col type, byte scale, bool big, object v)
        {
            if (v == null)
            {
                if ((type == Col.NVarChar || type == Col.Binary) && big) W.Write(ulong.MaxValue);
                else if (type == Col.NVarChar || type == Col.Binary) W.Write((ushort)0xFFFF);
                else W.Write((byte)0);
                return;
            }
            switch (type)
            {
                case Col.Int: W.Write((byte)4); W.Write((int)v); break;
                case Col.BigInt: W.Write((byte)8); W.Write((long)v); break;
                case Col.Bit: W.Write((byte)1); W.Write((bool)v ? (byte)1 : (byte)0); break;
                case Col.Float: W.Write((byte)8); W.Write((double)v); break;
                case Col.Decimal:
                    {
                        var d = Math.Round((decimal)v, scale);
                        var m = new System.Numerics.BigInteger(Math.Abs(d) * (decimal)Math.Pow(10, scale));
                        var mb = new byte[16]; var raw = m.ToByteArray(); Array.Copy(raw, mb, Math.Min(16, raw.Length));
                        W.Write((byte)17); W.Write((byte)(d < 0 ? 0 : 1)); W.Write(mb); break;
                    }
                case Col.DateTime:
                    {
                        var t = (DateTime)v; var days = (t.Date - new DateTime(1900, 1, 1)).Days;
                        W.Write((byte)8); W.Write(days); W.Write((uint)Math.Round(t.TimeOfDay.TotalMilliseconds * 0.3)); break;
                    }
                case Col.NVarChar:
                case Col.Binary:
                    {
                        var b = v as byte[] ?? Encoding.Unicode.GetBytes((string)v);
                        if (big) { W.Write((ulong)b.Length); if (b.Length > 0) { W.Write(b.Length); W.Write(b); } W.Write(0); }
                        else { W.Write((ushort)b.Length); W.Write(b); }
                        break;
                    }
            }
        }
    }

    /// <summary>Reads the values of an RPC request: names, TYPE_INFO and values.</summary>
    public class RpcReader
    {
        readonly byte[] d; public int Pos;
        public RpcReader(byte[] d, int pos) { this.d = d; Pos = pos; }
        public bool End => Pos >= d.Length;
        byte U8() => d[Pos++];
        ushort U16() { var v = BitConverter.ToUInt16(d, Pos); Pos += 2; return v; }
        int I32() { var v = BitConverter.ToInt32(d, Pos); Pos += 4; return v; }
        byte[] Bytes(int n) { var b = new byte[n]; Buffer.BlockCopy(d, Pos, b, 0, n); Pos += n; return b; }
        public string Unicode(int chars) => Encoding.Unicode.GetString(Bytes(chars * 2));

        /// <summary>The procedure name, or sp_executesql etc. for the well-known ids.</summary>
        public string ProcName()
        {
            int n = U16();
            string name = n == 0xFFFF ? (U16() switch { 10 => "sp_executesql", 11 => "sp_prepare", 12 => "sp_execute", var x => "proc" + x }) : Unicode(n);
            // The option flags are read and dropped, while a real server acts on them.
            U16();
            return name;
        }

        byte[] Plp()
        {
            ulong total = BitConverter.ToUInt64(d, Pos); Pos += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            for (int n; (n = I32()) != 0;) ms.Write(Bytes(n));
            return ms.ToArray();
        }

        /// <summary>Name (with @), whether it is an output parameter, and the value as a .NET object (null for NULL).</summary>
        public (string name, bool output, object value) Param()
        {
            string name = Unicode(U8());
            bool output = (U8() & 1) != 0;
            byte t = U8();
            switch (t)
            {
                case 0x30: return (name, output, (long)U8());
                case 0x34: return (name, output, (long)BitConverter.ToInt16(Bytes(2)));
                case 0x38: return (name, output, (long)I32());
                case 0x7F: return (name, output, BitConverter.ToInt64(Bytes(8)));
                case 0x32: return (name, output, U8() != 0);
                case 0x3E: return (name, output, BitConverter.ToDouble(Bytes(8)));
                case 0x3B: return (name, output, (double)BitConverter.ToSingle(Bytes(4)));
                case 0x3D: return (name, output, DateTimeOf(Bytes(8)));
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        U8(); int n = U8();
                        if (n == 0) return (name, output, null);
                        var b = Bytes(n);
                        object v = t switch
                        {
                            0x26 => n switch { 1 => (long)b[0], 2 => (long)BitConverter.ToInt16(b), 4 => (long)BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) },
                            0x68 => b[0] != 0,
                            0x6D => n == 4 ? BitConverter.ToSingle(b) : BitConverter.ToDouble(b),
                            0x6E => (n == 4 ? BitConverter.ToInt32(b) : ((long)BitConverter.ToInt32(b) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m,
                            0x24 => new Guid(b).ToString(),
                            _ => n == 8 ? DateTimeOf(b) : new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2)),
                        };
                        return (name, output, v);
                    }
                case 0x6A: case 0x6C:
                    {
                        U8(); U8(); byte scale = U8(); int n = U8();
                        if (n == 0) return (name, output, null);
                        bool pos = U8() == 1; var mag = Bytes(n - 1);
                        var big = new System.Numerics.BigInteger(mag.Concat(new byte[] { 0 }).ToArray());
                        var v = (decimal)big / (decimal)Math.Pow(10, scale);
                        return (name, output, pos ? v : -v);
                    }
                case 0x28: { int n = U8(); if (n == 0) return (name, output, null); var b = Bytes(3); return (name, output, new DateTime(1, 1, 1).AddDays(b[0] | b[1] << 8 | b[2] << 16)); }
                case 0x2A:
                    {
                        byte scale = U8(); int n = U8(); if (n == 0) return (name, output, null);
                        var b = Bytes(n); long ticks = 0; for (int i = n - 4; i >= 0; i--) ticks = ticks << 8 | b[i];
                        int days = b[n - 3] | b[n - 2] << 8 | b[n - 1] << 16;
                        return (name, output, new DateTime(1, 1, 1).AddDays(days).AddTicks(ticks * (long)Math.Pow(10, 7 - scale)));
                    }
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: case 0xA5: case 0xAD:
                    {
                        int max = U16();
                        bool text = t != 0xA5 && t != 0xAD;
                        // The parameter's five collation bytes are skipped, and varchar values
                        // below are always decoded with code page 1256. A real server decodes with
                        // the collation the client sent.
                        if (text) Bytes(5);
                        byte[] b;
                        if (max == 0xFFFF) b = Plp();
                        else { int n = U16(); b = n == 0xFFFF ? null : Bytes(n); }
                        if (b == null) return (name, output, null);
                        if (!text) return (name, output, b);
                        return (name, output, (t == 0xE7 || t == 0xEF) ? Encoding.Unicode.GetString(b) : Tokens.VarCharEncoding.GetString(b));
                    }
                case 0x22: case 0x23: case 0x63:
                    {
                        I32();
                        if (t != 0x22) Bytes(5);
                        int n = I32();
                        if (n == -1) return (name, output, null);
                        var b = Bytes(n);
                        if (t == 0x22) return (name, output, b);
                        return (name, output, t == 0x63 ? Encoding.Unicode.GetString(b) : Tokens.VarCharEncoding.GetString(b));
                    }
                // Types with no case here, such as time, datetimeoffset, xml or table-valued
                // parameters, stop the request with this exception. A real server accepts them.
                default: throw new NotSupportedException("parameter type 0x" + t.ToString("X2"));
            }
        }

        static DateTime DateTimeOf(byte[] b) =>
            new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3));
    }
}
