// Stands in for a SQL Server instance on this machine, for the program's System.Data.SqlClient and
// ADODB (SQLNCLI11) connections: a TDS listener on 127.0.0.1 whose catalogs are SQLite files.
//
//   mono SqlServer.exe --port N --data DIR [--stop-file FILE] [--sa-password PWD]
//        serve until Ctrl-C, SIGTERM or FILE appears; with --sa-password the server holds only the sa
//        login: any other login name, or sa with another password, is refused (error 18456) as SQL Server does
//   mono SqlServer.exe --data DIR --init SCRIPTDIR [--port N] [--brd FILE]
//        start afresh: delete DIR/*.db, run SCRIPTDIR/*.sql (T-SQL, batches split by GO lines) and,
//        with --brd, build FILE from SCRIPTDIR/accounts.brd.sqlite (SQLite script; {SERVER} becomes 127.0.0.1,N)
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    static class Program
    {
        static volatile bool stopping;
        static string saPassword;

        static int Main(string[] args)
        {
            var opt = new Dictionary<string, string>();
            for (int i = 0; i + 1 < args.Length; i += 2) opt[args[i].TrimStart('-').ToLowerInvariant()] = args[i + 1];
            int port = opt.TryGetValue("port", out var p) ? int.Parse(p) : 14330;
            Engine.DataDir = Path.GetFullPath(opt.TryGetValue("data", out var d) ? d : "sqldata");
            Directory.CreateDirectory(Engine.DataDir);
            TSql.RegisterFunctions();
            opt.TryGetValue("sa-password", out saPassword);
            if (opt.TryGetValue("init", out var scripts)) return Init(scripts, port, opt.TryGetValue("brd", out var brd) ? brd : null);

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," + port + ", data in " + Engine.DataDir);
            Console.CancelKeyPress += (s, e) => { e.Cancel = true; stopping = true; };
            var sig = new Thread(() =>
            {
                var sigs = new[] { new Mono.Unix.UnixSignal(Mono.Unix.Native.Signum.SIGTERM), new Mono.Unix.UnixSignal(Mono.Unix.Native.Signum.SIGINT) };
                Mono.Unix.UnixSignal.WaitAny(sigs); stopping = true;
            }) { IsBackground = true };
            sig.Start();
            opt.TryGetValue("stop-file", out var stopFile);
            while (!stopping)
            {
                if (stopFile != null && File.Exists(stopFile)) break;
                if (!listener.Pending()) { Thread.Sleep(50); continue; }
                var client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
            listener.Stop();
            lock (Engine.Gate) Engine.CloseAll();
            Console.WriteLine("SQL Server stand-in stopped");
            return 0;
        }

        static int Init(string dir, int port, string brd)
        {
            foreach (var f in Directory.GetFiles(Engine.DataDir, "*.db")) File.Delete(f);
            var s = new Engine.Session();
            foreach (var f in Directory.GetFiles(dir, "*.sql").OrderBy(x => x, StringComparer.Ordinal))
            {
                s.Db = "master"; s.NoCount = false;
                foreach (var batch in Regex.Split(File.ReadAllText(f), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                {
                    if (batch.Trim().Length == 0) continue;
                    try { Engine.RunBatch(s, batch); }
                    catch (Exception e) { Console.Error.WriteLine(Path.GetFileName(f) + ": " + e.Message + "\n" + batch.Trim().Split('\n')[0]); return 1; }
                }
                Console.WriteLine("ran " + Path.GetFileName(f));
            }
            Engine.CloseAll();
            if (brd != null)
            {
                if (File.Exists(brd)) File.Delete(brd);
                var sql = File.ReadAllText(Path.Combine(dir, "accounts.brd.sqlite")).Replace("{SERVER}", "127.0.0.1," + port);
                using (var c = new SqliteConnection("Data Source=" + Path.GetFullPath(brd) + ";Version=3"))
                {
                    c.Open();
                    using (var cmd = new SqliteCommand(sql, c)) cmd.ExecuteNonQuery();
                }
                Console.WriteLine("wrote " + brd);
            }
            return 0;
        }

        static void Serve(TcpClient client)
        {
            var s = new Engine.Session { W = new TdsWriter() };
            int packetSize = 4096;
            try
            {
                client.NoDelay = true;
                var ns = client.GetStream();
                while (!stopping)
                {
                    var msg = TdsReader.ReadMessage(ns, out byte type);
                    if (msg == null) break;
                    var w = s.W;
                    lock (Engine.Gate)
                    {
                        try
                        {
                            switch (type)
                            {
                                case 0x12: PreLogin(w); break;
                                case 0x10:
                                    packetSize = Login(msg, s, w); 
                                    if (packetSize < 0) { w.Send(ns, 4096); return; }
                                    break;
                                case 0x01:
                                    {
                                        var r = new TdsReader(msg); r.SkipAllHeaders();
                                        Engine.RunBatch(s, r.Chars((msg.Length - r.P) / 2));
                                        w.Done(0, 0, 0);
                                        break;
                                    }
                                case 0x03: Rpc(msg, s, w); break;
                                case 0x0E: Tm(msg, s, w); break;
                                // Attention is only acknowledged. Messages are handled one after
                                // another, so a running batch finishes before this reply, whereas
                                // SQL Server cancels the batch in progress.
                                case 0x06: w.Done(TdsWriter.DoneAttn, 0, 0); break;
                                default: w.Error(50000, "Unsupported TDS message 0x" + type.ToString("X2")); w.Done(TdsWriter.DoneError, 0, 0); break;
                            }
                        }
                        catch (Exception e)
                        {
                            // Errors other than the mapped SQLite ones go out as number 50000 with
                            // the engine's own text, where SQL Server sends its own number and
                            // message.
                            int num = e is SqlError se ? se.Number : 50000;
                            string m = e.Message;
                            if (e is SqliteException)
                            {
                                var mm = Regex.Match(m, "no such table: (?:main\\.)?(\\S+)"); var mc = Regex.Match(m, "no such column: (\\S+)");
                                if (mm.Success) { num = 208; m = "Invalid object name '" + mm.Groups[1].Value + "'."; }
                                else if (mc.Success) { num = 207; m = "Invalid column name '" + mc.Groups[1].Value + "'."; }
                                else if (m.Contains("UNIQUE constraint")) num = 2627;
                                var mn = Regex.Match(m, "NOT NULL constraint failed: (\\w+)\\.(\\w+)");
                                if (mn.Success) { num = 515; m = "Cannot insert the value NULL into column '" + mn.Groups[2].Value + "', table '" + s.Db + ".dbo." + mn.Groups[1].Value + "'; column does not allow nulls."; }
                            }
                            if (Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") != null) Console.Error.WriteLine(e);
                            w.Error(num, m);
                            w.Done(TdsWriter.DoneError, 0, 0);
                        }
                    }
                    w.Send(ns, packetSize);
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
            finally
            {
                lock (Engine.Gate) { if (s.InTran) { s.W = null; try { s.End(false); } catch { } } }
                client.Close();
            }
        }

        static void PreLogin(TdsWriter w)
        {
            // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS (off)
            byte[][] data = { new byte[] { 12, 0, 0x10, 0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
            int off = 5 * 5 + 1;
            for (int i = 0; i < data.Length; i++)
            {
                w.B((byte)i); w.B((byte)(off >> 8)); w.B((byte)off); w.B(0); w.B((byte)data[i].Length); off += data[i].Length;
            }
            w.B(0xFF);
            foreach (var b in data) w.Bytes(b);
        }

        static int Login(byte[] m, Engine.Session s, TdsWriter w)
        {
            var r = new TdsReader(m);
            int packet = BitConverter.ToInt32(m, 8);
            string Field(int at) { int ib = BitConverter.ToUInt16(m, at), cch = BitConverter.ToUInt16(m, at + 2); return Encoding.Unicode.GetString(m, ib, cch * 2); }
            string db = Field(68);
            if (string.IsNullOrEmpty(db)) db = "master";
            if (packet < 512 || packet > 32767) packet = 4096;
            // LOGIN7 carries the password with each byte's nibbles swapped and XORed with 0xA5.
            var pwd = m.Skip(BitConverter.ToUInt16(m, 44)).Take(BitConverter.ToUInt16(m, 46) * 2).Select(b => (byte)(((b ^ 0xA5) << 4 | (b ^ 0xA5) >> 4) & 0xFF)).ToArray();
            // Without --sa-password every login name and password is accepted, whereas SQL Server
            // authenticates each login.
            if (saPassword != null && (!Field(40).Equals("sa", StringComparison.OrdinalIgnoreCase) || Encoding.Unicode.GetString(pwd) != saPassword))
            {
                w.Error(18456, "Login failed for user '" + Field(40) + "'.", 14);
                w.Done(TdsWriter.DoneError, 0, 0);
                return -1;
            }
            if (Engine.CatalogPath(db) == null)
            {
                w.Error(4060, "Cannot open database \"" + db + "\" requested by the login. The login failed.", 11);
                w.Error(18456, "Login failed for user '" + Field(40) + "'.", 14);
                w.Done(TdsWriter.DoneError, 0, 0);
                return -1;
            }
            s.Use(db);
            // The same fixed collation is announced for every catalog, while SQL Server sends the
            // collation of the database opened.
            w.EnvChangeBytes(7, new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 }, new byte[0]);
            w.EnvChange(2, "us_english", "");
            w.LoginAck();
            w.EnvChange(4, packet.ToString(), "4096");
            w.Done(0, 0, 0);
            return packet;
        }

        static void Rpc(byte[] m, Engine.Session s, TdsWriter w)
        {
            var r = new TdsReader(m); r.SkipAllHeaders();
            while (r.More)
            {
                int nl = r.U16(); string name;
                if (nl == 0xFFFF)
                {
                    int id = r.U16();
                    // Only procedure id 10 is served, while SQL Server also accepts ids such as
                    // sp_prepare (11) and sp_execute (12).
                    name = id == 10 ? "sp_executesql" : throw new SqlError(50000, "RPC procedure id " + id + " is not supported by this stand-in.");
                }
                else name = r.Chars(nl);
                r.U16();
                var args = new List<KeyValuePair<string, object>>();
                while (r.More)
                {
                    byte peek = m[r.P];
                    if (peek == 0xFF || peek == 0x80 || peek == 0xFE) { r.B(); break; }
                    string pn = r.BVarChar(); r.B();
                    args.Add(new KeyValuePair<string, object>(pn.Length == 0 ? null : pn, r.ParamValue()));
                }
                if (name.Contains(".")) name = name.Substring(name.LastIndexOf('.') + 1);
                name = name.Trim('[', ']');
                var c = Engine.CallProc(s, name, args, true);
                w.ReturnStatus(c.Ret);
                w.Done((ushort)(r.More ? TdsWriter.DoneMore : 0), 0, 0, 0xFE);
            }
        }

        static void Tm(byte[] m, Engine.Session s, TdsWriter w)
        {
            var r = new TdsReader(m); r.SkipAllHeaders();
            int req = r.U16();
            // Only begin, commit and rollback requests act. Others, such as save points, get a
            // plain DONE, unlike SQL Server.
            switch (req)
            {
                case 5: s.Begin(); break;
                case 7:
                case 8:
                    {
                        // The name sent is ignored, so rollback always undoes the whole
                        // transaction. SQL Server can roll back to a named save point.
                        if (r.More) r.BVarChar();
                        bool again = r.More && r.B() == 1;
                        s.End(req == 7);
                        if (again) s.Begin();
                        break;
                    }
            }
            w.Done(0, 0, 0);
        }
    }
}
