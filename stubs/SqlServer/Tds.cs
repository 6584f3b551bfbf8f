// Stand-in for Microsoft SQL Server: the TDS 7.4 wire protocol as System.Data.SqlClient speaks it
// (prelogin without encryption, login7 with SQL authentication, SQL batches, RPC sp_executesql,
// transaction manager requests, attention), answering from the Engine over SQLite files.
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>One client connection: reads TDS messages and answers them.</summary>
    class TdsSession
    {
        const byte SqlBatch = 1, Rpc = 3, Attention = 6, TransactionManager = 14, Login7 = 16, PreLogin = 18;
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS
        readonly NetworkStream stream;
        readonly Settings settings;
        int packetSize = 4096;
        Session session;

        public TdsSession(TcpClient client, Settings settings)
        {
            stream = client.GetStream();
            this.settings = settings;
        }

        public void Run()
        {
            try
            {
                while (true)
                {
                    var (type, data) = ReadMessage();
                    if (data == null) break;
                    var w = new TokenWriter();
                    switch (type)
                    {
                        case PreLogin: WritePreLogin(w); break;
                        case Login7: if (!DoLogin(data, w)) { Send(w); return; } break;
                        case SqlBatch: session.RunBatch(Encoding.Unicode.GetString(data, HeadersLength(data), data.Length - HeadersLength(data)), null, w, false); break;
                        case Rpc: DoRpc(data, w); break;
                        case TransactionManager: DoTransaction(data, w); break;
                        // Here an attention message only gets a DONE with the attention bit, read
                        // after the previous reply has been sent. Real SQL Server also cancels the
                        // request that is still running.
                        case Attention: w.Done(TokenWriter.DoneAttention, 0, 0); break;
                        default: w.Error(50000, "Unsupported TDS message " + type, 16); w.Done(TokenWriter.DoneError, 0, 0); break;
                    }
                    Send(w);
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            finally
            {
                session?.Dispose();
                stream.Dispose();
            }
        }

        (byte, byte[]) ReadMessage()
        {
            var body = new MemoryStream();
            var header = new byte[8];
            byte type = 0;
            while (true)
            {
                if (!ReadExactly(header)) return (0, null);
                type = header[0];
                var length = (header[2] << 8) | header[3];
                var payload = new byte[length - 8];
                if (!ReadExactly(payload)) return (0, null);
                body.Write(payload);
                if ((header[1] & 1) != 0) return (type, body.ToArray());
            }
        }

        bool ReadExactly(byte[] buffer)
        {
            var read = 0;
            while (read < buffer.Length)
            {
                var n = stream.Read(buffer, read, buffer.Length - read);
                if (n == 0) return false;
                read += n;
            }
            return true;
        }

        void Send(TokenWriter w)
        {
            var data = w.ToArray();
            var max = packetSize - 8;
            var offset = 0;
            byte id = 1;
            do
            {
                var chunk = Math.Min(max, data.Length - offset);
                var last = offset + chunk >= data.Length;
                var packet = new byte[chunk + 8];
                packet[0] = 4;
                packet[1] = (byte)(last ? 1 : 0);
                packet[2] = (byte)((chunk + 8) >> 8);
                packet[3] = (byte)(chunk + 8);
                // Header bytes 4 and 5, the SPID, stay zero in this stub, while real SQL Server
                // puts the session's process id there.
                packet[6] = id++;
                Array.Copy(data, offset, packet, 8, chunk);
                stream.Write(packet);
                offset += chunk;
            } while (offset < data.Length);
        }

        static int HeadersLength(byte[] data)
        {
            return data.Length >= 4 ? BitConverter.ToInt32(data, 0) : 0;
        }

        static void WritePreLogin(TokenWriter w)
        {
            // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
            byte[][] options = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
            var offset = options.Length * 5 + 1;
            for (var i = 0; i < options.Length; i++)
            {
                w.Byte((byte)i);
                w.Byte((byte)(offset >> 8)); w.Byte((byte)offset);
                w.Byte((byte)(options[i].Length >> 8)); w.Byte((byte)options[i].Length);
                offset += options[i].Length;
            }
            w.Byte(0xFF);
            foreach (var option in options) w.Bytes(option);
        }

        bool DoLogin(byte[] data, TokenWriter w)
        {
            string Field(int at)
            {
                int offset = BitConverter.ToUInt16(data, at), length = BitConverter.ToUInt16(data, at + 2);
                return Encoding.Unicode.GetString(data, offset, length * 2);
            }
            packetSize = Math.Clamp(BitConverter.ToInt32(data, 8), 512, 32767);
            var user = Field(40);
            int pwOffset = BitConverter.ToUInt16(data, 44), pwLength = BitConverter.ToUInt16(data, 46) * 2;
            var pw = new byte[pwLength];
            for (var i = 0; i < pwLength; i++)
            {
                var b = data[pwOffset + i] ^ 0xA5;
                pw[i] = (byte)(((b & 0x0F) << 4) | (b >> 4));
            }
            var password = Encoding.Unicode.GetString(pw);
            var database = Field(68);
            if (user != settings.User || password != settings.Password)
            {
                w.Error(18456, "用户 '" + user + "' 登录失败。", 14, 1);
                w.Done(TokenWriter.DoneError, 0, 0);
                return false;
            }
            if (string.IsNullOrEmpty(database)) database = "master";
            var name = settings.FindDatabase(database);
            if (name == null)
            {
                w.Error(4060, "Cannot open database \"" + database + "\" requested by the login. The login failed.", 11, 1);
                w.Error(18456, "用户 '" + user + "' 登录失败。", 14, 1);
                w.Done(TokenWriter.DoneError, 0, 0);
                return false;
            }
            session = new Session(settings, name);
            w.EnvChange(1, name, "master");
            w.EnvChangeBytes(7, Collation, Array.Empty<byte>());
            w.EnvChange(2, "us_english", "");
            w.LoginAck();
            w.EnvChange(4, packetSize.ToString(), packetSize.ToString());
            w.Done(0, 0, 0);
            return true;
        }

        void DoTransaction(byte[] data, TokenWriter w)
        {
            var at = HeadersLength(data);
            var request = BitConverter.ToUInt16(data, at);
            try
            {
                switch (request)
                {
                    // The transaction descriptor is always 1 in this stub, while real SQL Server
                    // hands out a distinct descriptor per transaction. Other request types, such
                    // as save points, get a plain DONE here and are not carried out.
                    case 5: session.Begin(); w.EnvChangeBytes(8, BitConverter.GetBytes(1L), Array.Empty<byte>()); break;
                    case 7: session.Commit(); w.EnvChangeBytes(9, Array.Empty<byte>(), BitConverter.GetBytes(1L)); break;
                    case 8: session.Rollback(); w.EnvChangeBytes(10, Array.Empty<byte>(), BitConverter.GetBytes(1L)); break;
                    default: break;
                }
                w.Done(0, 0, 0);
            }
            catch (Exception ex)
            {
                w.Error(3902, ex.Message, 16);
                w.Done(TokenWriter.DoneError, 0, 0);
            }
        }

        void DoRpc(byte[] data, TokenWriter w)
        {
            var r = new TdsReader(data, HeadersLength(data));
            var nameLength = r.UShort();
            string proc = nameLength == 0xFFFF ? "#" + r.UShort() : r.Unicode(nameLength);
            r.UShort();
            var parameters = new List<(string Name, object Value)>();
            while (!r.End)
            {
                var pname = r.Unicode(r.Byte());
                r.Byte();
                parameters.Add((pname, r.TypedValue()));
            }
            // Only sp_executesql is run here, named or given by its procedure id 10. Any other
            // procedure ends in error 2812, while real SQL Server runs any stored procedure and
            // the other special procedure ids such as sp_prepare.
            if (proc == "#10" || proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                var values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                foreach (var p in parameters.Skip(2)) values[p.Name] = p.Value;
                var ok = session.RunBatch((string)parameters[0].Value, values, w, true);
                w.ReturnStatus(ok ? 0 : 1);
                w.DoneProc(ok ? (ushort)0 : TokenWriter.DoneError);
            }
            else
            {
                w.Error(2812, "Could not find stored procedure '" + proc + "'.", 16);
                w.DoneProc(TokenWriter.DoneError);
            }
        }
    }

    /// <summary>Reads the typed values of RPC parameters.</summary>
    class TdsReader
    {
        readonly byte[] data;
        int at;
        public TdsReader(byte[] data, int at) { this.data = data; this.at = at; }
        public bool End => at >= data.Length || data[at] == 0xFF || data[at] == 0x80;
        public byte Byte() => data[at++];
        public ushort UShort() { var v = BitConverter.ToUInt16(data, at); at += 2; return v; }
        public int Int() { var v = BitConverter.ToInt32(data, at); at += 4; return v; }
        public byte[] Take(int n) { var b = new byte[n]; Array.Copy(data, at, b, 0, n); at += n; return b; }
        public string Unicode(int chars) => Encoding.Unicode.GetString(Take(chars * 2));

        public object TypedValue()
        {
            var type = Byte();
            switch (type)
            {
                case 0x30: return (long)Byte();
                case 0x34: return (long)BitConverter.ToInt16(Take(2));
                case 0x38: return (long)Int();
                case 0x7F: return BitConverter.ToInt64(Take(8));
                case 0x32: return Byte() != 0;
                case 0x3B: return (double)BitConverter.ToSingle(Take(4));
                case 0x3E: return BitConverter.ToDouble(Take(8));
                case 0x3D: return DateTimeValue(8);
                case 0x3C: return MoneyValue(8);
                case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6E: case 0x24:
                {
                    Byte();
                    var len = Byte();
                    if (len == 0) return null;
                    switch (type)
                    {
                        case 0x26: return len == 1 ? Byte() : len == 2 ? BitConverter.ToInt16(Take(2)) : len == 4 ? Int() : BitConverter.ToInt64(Take(8));
                        case 0x68: return Byte() != 0;
                        case 0x6D: return len == 4 ? BitConverter.ToSingle(Take(4)) : BitConverter.ToDouble(Take(8));
                        case 0x6F: return DateTimeValue(len);
                        case 0x6E: return MoneyValue(len);
                        default: return new Guid(Take(16)).ToString().ToUpperInvariant();
                    }
                }
                case 0x6A: case 0x6C:
                {
                    Byte(); Byte(); var scale = Byte();
                    var len = Byte();
                    if (len == 0) return null;
                    var sign = Byte();
                    var magnitude = new System.Numerics.BigInteger(Take(len - 1), isUnsigned: true);
                    var value = (decimal)magnitude / (decimal)Math.Pow(10, scale);
                    return sign == 1 ? value : -value;
                }
                case 0x28: { var len = Byte(); return len == 0 ? null : Date(Take(3)); }
                case 0x29: case 0x2A: case 0x2B:
                {
                    var scale = Byte();
                    var len = Byte();
                    if (len == 0) return null;
                    var bytes = Take(len);
                    var timeLength = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    var t = new byte[8];
                    Array.Copy(bytes, t, timeLength);
                    var ticks = BitConverter.ToInt64(t) * (long)Math.Pow(10, 7 - scale);
                    if (type == 0x29) return new DateTime(ticks).ToString("HH:mm:ss.fff");
                    return Engine.FormatDate(Date(bytes.Skip(timeLength).Take(3).ToArray()).AddTicks(ticks));
                }
                case 0xA5: case 0xAD: case 0xA7: case 0xAF: case 0xE7: case 0xEF:
                {
                    var max = UShort();
                    var text = type == 0xA7 || type == 0xAF || type == 0xE7 || type == 0xEF;
                    if (text) Take(5);
                    var bytes = max == 0xFFFF ? Plp() : Short();
                    if (bytes == null) return null;
                    if (!text) return bytes;
                    return type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(bytes) : Encoding.Latin1.GetString(bytes);
                }
                case 0x22: case 0x23: case 0x63:
                {
                    Int();
                    if (type != 0x22) Take(5);
                    var len = Int();
                    if (len == -1) return null;
                    var bytes = Take(len);
                    return type == 0x22 ? bytes : type == 0x63 ? Encoding.Unicode.GetString(bytes) : Encoding.Latin1.GetString(bytes);
                }
                default: throw new NotSupportedException("TDS type 0x" + type.ToString("X2"));
            }
        }

        byte[] Short()
        {
            var len = UShort();
            return len == 0xFFFF ? null : Take(len);
        }

        byte[] Plp()
        {
            var total = BitConverter.ToUInt64(Take(8));
            if (total == ulong.MaxValue) return null;
            var result = new MemoryStream();
            while (true)
            {
                var chunk = Int();
                if (chunk == 0) return result.ToArray();
                result.Write(Take(chunk));
            }
        }

        object DateTimeValue(int len)
        {
            if (len == 4)
            {
                var days = UShort(); var minutes = UShort();
                return Engine.FormatDate(new DateTime(1900, 1, 1).AddDays(days).AddMinutes(minutes));
            }
            var d = Int(); var ticks = (uint)Int();
            return Engine.FormatDate(new DateTime(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Round(ticks * 10 / 3.0)));
        }

        object MoneyValue(int len)
        {
            if (len == 4) return Int() / 10000m;
            long high = Int(); long low = (uint)Int();
            return ((high << 32) | low) / 10000m;
        }

        static DateTime Date(byte[] b) => new DateTime(1, 1, 1).AddDays(b[0] | (b[1] << 8) | (b[2] << 16));
    }

    /// <summary>Builds the token stream of one reply.</summary>
    class TokenWriter
    {
        public const ushort DoneMore = 0x1, DoneError = 0x2, DoneCount = 0x10, DoneAttention = 0x20;
        readonly MemoryStream buffer = new MemoryStream();
        public byte[] ToArray() => buffer.ToArray();
        public void Byte(byte b) => buffer.WriteByte(b);
        public void Bytes(byte[] b) => buffer.Write(b);
        public void UShort(int v) => Bytes(BitConverter.GetBytes((ushort)v));
        public void Int(int v) => Bytes(BitConverter.GetBytes(v));
        public void Long(long v) => Bytes(BitConverter.GetBytes(v));
        public void BVarChar(string s) { Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        public void EnvChange(byte type, string value, string old)
        {
            Byte(0xE3);
            UShort(3 + 2 * (value.Length + old.Length));
            Byte(type); BVarChar(value); BVarChar(old);
        }

        public void EnvChangeBytes(byte type, byte[] value, byte[] old)
        {
            Byte(0xE3);
            UShort(3 + value.Length + old.Length);
            Byte(type); Byte((byte)value.Length); Bytes(value); Byte((byte)old.Length); Bytes(old);
        }

        public void LoginAck()
        {
            const string program = "Microsoft SQL Server";
            Byte(0xAD);
            UShort(1 + 4 + 1 + program.Length * 2 + 4);
            Byte(1);
            // The TDS version and the server version 15.0.2000 are fixed in this stub, while real
            // SQL Server reports its own build.
            Bytes(new byte[] { 0x74, 0, 0, 0x04 });
            BVarChar(program);
            Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
        }

        public void Error(int number, string message, byte severity, byte state = 1)
        {
            Byte(0xAA);
            UShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + 2 * "SqlServer".Length + 1 + 4);
            Int(number); Byte(state); Byte(severity);
            // The server name is always SqlServer, the procedure name empty and the line number 1
            // in this stub. Real SQL Server sends its instance name and the procedure and line
            // that raised the error.
            UsVarChar(message); BVarChar("SqlServer"); BVarChar(""); Int(1);
        }

        public void Done(ushort status, ushort command, long rows, byte token = 0xFD)
        {
            Byte(token); UShort(status); UShort(command); Long(rows);
        }

        public void DoneInProc(ushort status, long rows) => Done(status, 0, rows, 0xFF);
        public void DoneProc(ushort status) => Done(status, 0xE0, 0, 0xFE);
        public void ReturnStatus(int value) { Byte(0x79); Int(value); }

        public void ColumnMetadata(IList<Column> columns)
        {
            Byte(0x81);
            UShort(columns.Count);
            foreach (var c in columns)
            {
                // Every column goes out with user type 0 and flags 1 (nullable only) here. Real
                // SQL Server sets the nullable, identity, updatable and other flags per column.
                Int(0);
                UShort(1);
                Byte(c.Type);
                switch (c.Type)
                {
                    case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x24: Byte((byte)c.Length); break;
                    // Decimal columns always claim length 17 and precision 38 in this stub, while
                    // real SQL Server sends each column's declared precision.
                    case 0x6A: Byte(17); Byte(38); Byte(c.Scale); break;
                    // Text and binary columns are always announced as max types (length 0xFFFF,
                    // values sent as PLP chunks) in this stub, while real SQL Server uses each
                    // column's declared length.
                    case 0xE7: UShort(0xFFFF); Bytes(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 }); break;
                    case 0xA5: UShort(0xFFFF); break;
                }
                BVarChar(c.Name);
            }
        }

        public void Row(IList<Column> columns, object[] values)
        {
            Byte(0xD1);
            for (var i = 0; i < columns.Count; i++) Value(columns[i], values[i]);
        }

        void Value(Column c, object v)
        {
            if (c.Type == 0xE7 || c.Type == 0xA5)
            {
                if (v == null) { Long(-1); return; }
                var bytes = v as byte[] ?? Encoding.Unicode.GetBytes((string)v);
                Long(bytes.Length);
                if (bytes.Length > 0) { Int(bytes.Length); Bytes(bytes); }
                Int(0);
                return;
            }
            if (v == null) { Byte(0); return; }
            switch (c.Type)
            {
                case 0x26:
                    Byte((byte)c.Length);
                    var n = (long)v;
                    if (c.Length == 1) Byte((byte)n); else if (c.Length == 2) UShort((int)n); else if (c.Length == 4) Int((int)n); else Long(n);
                    break;
                case 0x68: Byte(1); Byte((byte)((long)v != 0 ? 1 : 0)); break;
                case 0x6D:
                    Byte((byte)c.Length);
                    if (c.Length == 4) Bytes(BitConverter.GetBytes((float)(double)v)); else Bytes(BitConverter.GetBytes((double)v));
                    break;
                case 0x6F:
                    var date = (DateTime)v;
                    var day = (date.Date - new DateTime(1900, 1, 1)).Days;
                    Byte(8); Int(day); Int((int)Math.Round((date - date.Date).TotalMilliseconds * 0.3));
                    break;
                case 0x24: Byte(16); Bytes(((Guid)v).ToByteArray()); break;
                case 0x6A:
                    var d = (decimal)v;
                    var scaled = new System.Numerics.BigInteger(Math.Abs(Math.Round(d * (decimal)Math.Pow(10, c.Scale))));
                    var magnitude = new byte[16];
                    var raw = scaled.ToByteArray(isUnsigned: true);
                    Array.Copy(raw, magnitude, Math.Min(16, raw.Length));
                    Byte(17); Byte((byte)(d < 0 ? 0 : 1)); Bytes(magnitude);
                    break;
            }
        }
    }

    /// <summary>A result column: its TDS type and the values converted to match it.</summary>
    class Column
    {
        public string Name;
        public byte Type;
        public int Length;
        public byte Scale;
    }
}
