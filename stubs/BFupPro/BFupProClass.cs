// Stands in for the BFupPro native upload component (COM class BFupProClass): moves one file over FTP with a small
// FTP client of its own. UpLoad/DownLoad return 0 on success (Header then holds the server's last reply code, "226"),
// -1 on failure (Header holds the refusing reply's code, if any) and -2 when cancelled.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace BFupProLib {

    public class BFupProClass : BFupPro {

        private volatile bool m_Cancel;
        private string m_Header = "";
        private StreamReader m_Reader;
        private StreamWriter m_Writer;

        public int FireEvent { get; set; } = 1;
        public int ShowDialog { get; set; }
        public int Passive { get; set; } = 1;
        /// <summary>DownLoad: 1 overwrites an existing local file, 0 leaves it and fails.</summary>
        public int Replace { get; set; }
        /// <summary>Least interval between two progress events, in milliseconds.</summary>
        public int Refresh { get; set; }
        public string ProxyFtp { get; set; } = "#";
        public string Modified { get; set; } = "";
        public string Header { get { return m_Header; } }

        public event _IBFileUpEvents_OnCompleteEventHandler OnComplete;
        public event _IBFileUpEvents_OnLogEventHandler OnLog;
        public event _IBFileUpEvents_OnProgressEventHandler OnProgress;

        public int Cancel() { m_Cancel = true; return 0; }

        public int Clear() { m_Header = ""; return 0; }

        /// <summary>URL: ftp://user:password@host[:port][/folder]; the file is stored there under its own name.</summary>
        public int UpLoad(string URL, string FilePath) {
            string name = FilePath.Substring(FilePath.LastIndexOfAny(new[] { '\\', '/' }) + 1);
            return Transfer(URL.TrimEnd('/') + "/" + name, FilePath, true);
        }

        /// <summary>URL: ftp://user:password@host[:port]/[folder/]file; the file is written into the folder FilePath.</summary>
        public int DownLoad(string URL, string FilePath) {
            return Transfer(URL, Path.Combine(FilePath, URL.Substring(URL.LastIndexOf('/') + 1)), false);
        }

        private int Transfer(string url, string local, bool up) {
            m_Cancel = false;
            m_Header = "";
            // ftp://user:password@host:port/path, taken apart by hand: the client puts the password in unescaped.
            int scheme = url.IndexOf("://") + 3, at = url.LastIndexOf('@');
            string user = at < scheme ? "anonymous:" : url.Substring(scheme, at - scheme);
            string rest = url.Substring(at < scheme ? scheme : at + 1);
            int slash = rest.IndexOf('/');
            string remote = slash < 0 ? "" : rest.Substring(slash + 1), host = slash < 0 ? rest : rest.Substring(0, slash);
            int colon = host.LastIndexOf(':'), port = colon < 0 ? 21 : int.Parse(host.Substring(colon + 1));
            if (colon >= 0) host = host.Substring(0, colon);
            colon = user.IndexOf(':');
            TcpClient ctl = null, data = null;
            bool created = false;
            string result;
            int rc = -1;
            try {
                if (!up && Replace == 0 && File.Exists(local)) throw new IOException(local + " exists");
                ctl = new TcpClient(host, port) { ReceiveTimeout = 60000 };
                Encoding enc = new UTF8Encoding(false);
                m_Reader = new StreamReader(ctl.GetStream(), enc);
                m_Writer = new StreamWriter(ctl.GetStream(), enc) { NewLine = "\r\n", AutoFlush = true };
                Reply(null, 220);
                if (Reply("USER " + (colon < 0 ? user : user.Substring(0, colon)), 230, 331).StartsWith("331"))
                    Reply("PASS " + (colon < 0 ? "" : user.Substring(colon + 1)), 230);
                Reply("TYPE I", 200);
                long total = up ? new FileInfo(local).Length : long.Parse(Reply("SIZE " + remote, 213).Substring(4).Trim());
                string verb = (up ? "STOR " : "RETR ") + remote;
                if (Passive != 0) {
                    string[] p = Reply("PASV", 227).Split('(', ')')[1].Split(',');
                    data = new TcpClient(host, int.Parse(p[4]) * 256 + int.Parse(p[5]));
                    Reply(verb, 125, 150);
                } else {
                    TcpListener listener = new TcpListener(((IPEndPoint)ctl.Client.LocalEndPoint).Address, 0);
                    listener.Start();
                    IPEndPoint ep = (IPEndPoint)listener.LocalEndpoint;
                    Reply("PORT " + ep.Address.ToString().Replace('.', ',') + "," + (ep.Port >> 8) + "," + (ep.Port & 255), 200);
                    Reply(verb, 125, 150);
                    data = listener.AcceptTcpClient();
                    listener.Stop();
                }
                created = !up;
                using (Stream src = up ? File.OpenRead(local) : (Stream)data.GetStream(), dst = up ? data.GetStream() : (Stream)File.Create(local))
                    Copy(src, dst, total);
                data.Close();
                result = Reply(null, 226, 250);
                rc = 0;
                string header = m_Header;
                try { Reply("QUIT", 221); } catch (Exception) { }
                m_Header = header;
            } catch (Exception ex) {
                result = m_Cancel ? "Cancelled" : ex.Message;
                if (m_Cancel) rc = -2;
                if (created) try { File.Delete(local); } catch (IOException) { }
                if (!(ex is ProtocolViolationException)) Log(result);
            } finally {
                if (data != null) data.Close();
                if (ctl != null) ctl.Close();
            }
            if (FireEvent != 0 && OnComplete != null) OnComplete(result);
            return rc;
        }

        /// <summary>Sends cmd (if any) and reads the reply; Header takes its code. A code not in ok throws.</summary>
        private string Reply(string cmd, params int[] ok) {
            if (cmd != null) {
                m_Writer.WriteLine(cmd);
                Log(cmd.StartsWith("PASS ") ? "PASS ****" : cmd);
            }
            string line = m_Reader.ReadLine() ?? throw new IOException("Connection closed by the server");
            if (line.Length > 3 && line[3] == '-') {
                string last = line.Substring(0, 3) + " ", next;
                while ((next = m_Reader.ReadLine()) != null && !next.StartsWith(last)) { }
                line = next ?? line;
            }
            Log(line);
            m_Header = line.Substring(0, 3);
            if (Array.IndexOf(ok, int.Parse(m_Header)) < 0) throw new ProtocolViolationException(line);
            return line;
        }

        /// <summary>Copies the data, raising OnProgress as "NN% done/total bytes"; a Cancel stops it.</summary>
        private void Copy(Stream src, Stream dst, long total) {
            byte[] buff = new byte[8192];
            long done = 0;
            int n, last = -1;
            DateTime shown = DateTime.MinValue;
            do {
                n = src.Read(buff, 0, buff.Length);
                dst.Write(buff, 0, n);
                done += n;
                int pct = total > 0 ? (int)(done * 100 / total) : (n == 0 ? 100 : 0);
                if (pct != last && (n == 0 || (DateTime.Now - shown).TotalMilliseconds >= Refresh)) {
                    last = pct;
                    shown = DateTime.Now;
                    if (FireEvent != 0 && OnProgress != null) OnProgress(pct + "% " + done + "/" + total + " bytes");
                }
                if (m_Cancel) throw new OperationCanceledException();
            } while (n > 0);
        }

        private void Log(string s) {
            if (FireEvent != 0 && OnLog != null) OnLog(s);
        }
    }
}
