// SQL Server stand-in: one client connection speaking TDS 7.4 (prelogin without encryption, LOGIN7 with a
// SQL login, SQL batches, RPC sp_executesql, transaction-manager requests, attention). The login is
// checked by MariaDB itself: the stand-in opens its MariaDB connection with the same user and password.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class TdsParam
    {
        public string Name;
        public object Value;   // DBNull.Value for NULL
        public byte Type;
    }

    internal sealed class TdsSession
    {
        private readonly TcpClient _client;
        private readonly NetworkStream _stream;
        private int _packetSize = 4096;
        private Executor _exec;

        public TdsSession(TcpClient client)
        {
            _client = client;
            _client.NoDelay = true;
            _stream = client.GetStream();
        }

        // ---- packets ----
        private bool ReadMessage(out byte type, out byte status, out byte[] payload)
        {
            var ms = new MemoryStream();
            type = 0; status = 0; payload = null;
            var hdr = new byte[8];
            while (true)
            {
                if (!ReadExact(hdr, 8)) return false;
                type = hdr[0];
                byte st = hdr[1];
                if (ms.Length == 0) status = st;
                int len = (hdr[2] << 8) | hdr[3];
                var body = new byte[len - 8];
                if (!ReadExact(body, body.Length)) return false;
                ms.Write(body, 0, body.Length);
                if ((st & 0x01) != 0) break;
            }
            payload = ms.ToArray();
            return true;
        }

        private bool ReadExact(byte[] buf, int n)
        {
            int off = 0;
            while (off < n)
            {
                int r = _stream.Read(buf, off, n - off);
                if (r <= 0) return false;
                off += r;
            }
            return true;
        }

        internal void SendMessage(byte type, byte[] data)
        {
            int max = _packetSize - 8;
            int off = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - off);
                bool last = off + n >= data.Length;
                var pkt = new byte[n + 8];
                pkt[0] = type;
                pkt[1] = (byte)(last ? 1 : 0);
                pkt[2] = (byte)((n + 8) >> 8);
                pkt[3] = (byte)((n + 8) & 0xFF);
                pkt[4] = 0; pkt[5] = 0;
                pkt[6] = id++;
                pkt[7] = 0;
                Buffer.BlockCopy(data, off, pkt, 8, n);
                _stream.Write(pkt, 0, pkt.Length);
                off += n;
            } while (off < data.Length);
            _stream.Flush();
        }

        public void Run()
        {
            byte type, status;
            byte[] payload;
            while (ReadMessage(out type, out status, out payload))
            {
                switch (type)
                {
                    case 0x12: Prelogin(payload); break;
                    case 0x10:
                        if (!Login(payload)) return;
                        break;
                    case 0x01:
                    case 0x03:
                    case 0x0E:
                        {
                            var w = new TdsWriter();
                            if ((status & 0x08) != 0 || (status & 0x10) != 0) _exec.ResetConnection(w);
                            try
                            {
                                if (type == 0x01) _exec.Batch(w, ReadBatchText(payload));
                                else if (type == 0x03) Rpc(w, payload);
                                else TransactionRequest(w, payload);
                            }
                            catch (Exception ex)
                            {
                                Program.Log("internal error: " + ex);
                                w.Error(50000, 16, ex.Message);
                                w.Done(0x02, 0, 0);
                            }
                            SendMessage(0x04, w.ToArray());
                        }
                        break;
                    case 0x06:
                        {
                            var w = new TdsWriter();
                            w.Done(0x20, 0, 0);
                            SendMessage(0x04, w.ToArray());
                        }
                        break;
                    default:
                        Program.Log("unknown packet type " + type);
                        return;
                }
            }
            if (_exec != null) _exec.Dispose();
        }

        private void Prelogin(byte[] p)
        {
            // VERSION 16.0.1000, ENCRYPTION = NOT_SUP (2), INSTOPT = 0, THREADID (empty), MARS = 0
            var opts = new List<KeyValuePair<byte, byte[]>>
            {
                new KeyValuePair<byte, byte[]>(0, new byte[] { 16, 0, 0x03, 0xE8, 0, 0 }),
                new KeyValuePair<byte, byte[]>(1, new byte[] { 2 }),
                new KeyValuePair<byte, byte[]>(2, new byte[] { 0 }),
                new KeyValuePair<byte, byte[]>(3, new byte[0]),
                new KeyValuePair<byte, byte[]>(4, new byte[] { 0 }),
            };
            int hdr = opts.Count * 5 + 1;
            var ms = new MemoryStream();
            int off = hdr;
            foreach (var o in opts)
            {
                ms.WriteByte(o.Key);
                ms.WriteByte((byte)(off >> 8)); ms.WriteByte((byte)off);
                ms.WriteByte((byte)(o.Value.Length >> 8)); ms.WriteByte((byte)o.Value.Length);
                off += o.Value.Length;
            }
            ms.WriteByte(0xFF);
            foreach (var o in opts) ms.Write(o.Value, 0, o.Value.Length);
            SendMessage(0x04, ms.ToArray());
        }

        private static string LoginString(byte[] p, int pos, bool password = false)
        {
            int off = BitConverter.ToUInt16(p, pos);
            int len = BitConverter.ToUInt16(p, pos + 2);
            if (len == 0) return "";
            var b = new byte[len * 2];
            Buffer.BlockCopy(p, off, b, 0, b.Length);
            if (password)
                for (int i = 0; i < b.Length; i++)
                {
                    int x = b[i] ^ 0xA5;
                    b[i] = (byte)(((x & 0x0F) << 4) | (x >> 4));
                }
            return Encoding.Unicode.GetString(b);
        }

        private bool Login(byte[] p)
        {
            string user = LoginString(p, 40);
            string pwd = LoginString(p, 44, true);
            string app = LoginString(p, 48);
            string db = LoginString(p, 68);
            int reqPacket = BitConverter.ToInt32(p, 8);
            var w = new TdsWriter();
            string err;
            _exec = Executor.Open(user, pwd, db, out err, out int errNo);
            if (_exec == null)
            {
                if (errNo == 4060)
                {
                    w.Error(4060, 11, err);
                    w.Error(18456, 14, "Login failed for user '" + user + "'.");
                }
                else
                {
                    Program.Log("login failed for " + user + ": " + err);
                    w.Error(18456, 14, "Login failed for user '" + user + "'.");
                }
                w.Done(0x02, 0, 0);
                SendMessage(0x04, w.ToArray());
                return false;
            }
            if (Program.Verbose) Program.Log("login " + user + " app=" + app + " db=" + db);
            w.EnvChangeString(1, _exec.CurrentDatabase, "master");
            w.Info(5701, "Changed database context to '" + _exec.CurrentDatabase + "'.");
            w.EnvChangeCollation();
            w.EnvChangeString(2, "us_english", "");
            w.LoginAck();
            w.EnvChangeString(4, _packetSize.ToString(), reqPacket.ToString());
            w.Done(0, 0, 0);
            SendMessage(0x04, w.ToArray());
            return true;
        }

        private static int SkipAllHeaders(byte[] p)
        {
            if (p.Length < 4) return 0;
            int total = BitConverter.ToInt32(p, 0);
            if (total >= 4 && total <= p.Length) return total;
            return 0;
        }

        private static string ReadBatchText(byte[] p)
        {
            int off = SkipAllHeaders(p);
            return Encoding.Unicode.GetString(p, off, p.Length - off);
        }

        private void TransactionRequest(TdsWriter w, byte[] p)
        {
            int off = SkipAllHeaders(p);
            int req = BitConverter.ToUInt16(p, off);
            _exec.Transaction(w, req);
        }

        // ---- RPC ----
        private void Rpc(TdsWriter w, byte[] p)
        {
            var r = new TdsReader(p, SkipAllHeaders(p));
            string procName = null;
            int procId = 0;
            int nameLen = r.UShort();
            if (nameLen == 0xFFFF) procId = r.UShort();
            else procName = r.UnicodeChars(nameLen);
            r.UShort(); // option flags
            var ps = new List<TdsParam>();
            while (!r.End)
            {
                byte b = r.Peek();
                if (b == 0x80 || b == 0xFF) break; // batched RPCs are not sent by the project's code
                string pname = r.UnicodeChars(r.Byte());
                r.Byte(); // status flags
                var prm = r.ParamValue();
                prm.Name = pname;
                ps.Add(prm);
            }
            if (procId == 10 || (procName != null && procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase)))
            {
                string stmt = ps.Count > 0 ? Convert.ToString(ps[0].Value) : "";
                var rest = ps.Count > 2 ? ps.GetRange(2, ps.Count - 2) : new List<TdsParam>();
                _exec.Rpc(w, stmt, rest);
            }
            else
            {
                // A stored procedure called by name: EXEC name @p = value, ...
                var sb = new StringBuilder("EXEC " + (procName ?? ("#" + procId)));
                _exec.Rpc(w, sb.ToString(), ps, procCall: true);
            }
        }
    }
}
