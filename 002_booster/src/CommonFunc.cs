/*
 * Shared helpers: folder paths for the install, settings and log directories, MD5 hex hashing of a
 * file or a string, and an HTTP GET and a file download with a fixed user agent. The hashing and
 * network helpers catch their exceptions inside the try. Each passes the message to the optional
 * callback and returns an empty string or false, which callers treat as no data.
 */
using System;
using System.IO;
using System.Net;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;

namespace booster
{
    // 共通処理
    public static class CommonFunc
    {
        /// <summary>
        /// Folder of the running assembly with a trailing backslash, so file names can be appended
        /// or combined directly.
        /// </summary>
        public static string InstancePath { get { return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + @"\"; } }
        public static string SettingFolderPath
        {
            get {
                // The folder is created on every read. A failure to create it is ignored and the
                // path is still returned.
                string folderPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "GalvoTix") + @"\";  // ~¥AppData¥Roaming¥(設定フォルダ)¥
                try { Directory.CreateDirectory(folderPath); }
                catch(Exception) {}
                return folderPath;
            }
        }
        public static string LogFolderPath {
            get {
                // Reading this also creates the settings folder, since the path is built on
                // SettingFolderPath.
                string folderPath = Path.Combine(SettingFolderPath, "Logs") + @"\";             // ~¥AppData¥Roaming¥(設定フォルダ)¥Logs
                try { Directory.CreateDirectory(folderPath); }
                catch(Exception) {}
                return folderPath;
            }
        }

        // HTTP 通信時のユーザーエージェント
        public static readonly string USER_AGENT = "Mozilla/5.0 (compatible; MSIE 10.0; Windows NT 6.2; WOW64; Trident/6.0)";

        // ファイルからハッシュ値計算
        public static string CreateHash(string filePath, System.IO.FileShare fileShare = System.IO.FileShare.ReadWrite, Action<string> message = null)
        {
            // The share mode, ReadWrite by default, lets a file that another handle has open for
            // writing still be opened for hashing.
            MD5 md5 = MD5.Create();
            byte[] result = new byte[0];

            try
            {
                using (System.IO.FileStream fileStream = System.IO.File.Open(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, fileShare))
                {
                    result = md5.ComputeHash(fileStream);
                }
            }
            catch(Exception e)
            {
                // On failure, result stays empty and the method returns an empty string, which
                // never equals a non-empty expected hash.
                if (message != null) { message(e.Message); }
            }

            // byte配列を16進数文字列に変換
            StringBuilder sb = new StringBuilder();
            foreach (byte b in result)
            {
                // Two lowercase hex digits per byte, so an MD5 gives 32 characters; byte 0x0A
                // becomes 0a.
                sb.Append(b.ToString("x2"));
            }

            return sb.ToString();
        }

        // 文字列ハッシュ値計算
        public static string CreateHash(string str, Action<string> message = null)
        {
            MD5 md5 = MD5.Create();
            byte[] result = new byte[0];
            try
            {
                // バイト配列のハッシュ値を取得
                result = md5.ComputeHash(Encoding.UTF8.GetBytes(str));
            }
            catch(Exception e)
            {
                // A null str throws in GetBytes and ends up here, giving an empty result.
                if (message != null) { message(e.Message); }
            }

            // byte配列を16進数文字列に変換
            StringBuilder sb = new StringBuilder();
            foreach (byte b in result)
            {
                sb.Append(b.ToString("x2"));
            }

            return sb.ToString();
        }

        // HTTP GET
        public static string GetHttpResponse(string url, string encoding, int timeout = 10000, Action<string> msg = null)
        {
            // An unknown encoding name throws here, outside the try, so the exception reaches the
            // caller.
            Encoding enc = Encoding.GetEncoding(encoding);
            string res = "";
            try
            {
                HttpWebRequest Req = (HttpWebRequest)WebRequest.Create(url);
                Req.UserAgent = CommonFunc.USER_AGENT;
                // Timeout is in milliseconds; the info XML callers pass 1500.
                Req.Timeout = timeout;
                using(var Res = Req.GetResponse())
                {
                    using(var Stream = Res.GetResponseStream())
                    {
                        using(var Reader = new StreamReader(Stream, enc))
                        {
                            // data acquired.
                            res = Reader.ReadToEnd();
                        }
                    }
                }
            }
            catch(Exception e)
            {
                // Any failure, including a timeout or an HTTP error status, leaves res empty.
                if (msg != null) { msg(e.Message); }
            }
            return res;
        }

        // ファイルダウンロード
        public static bool DownloadFile(string fileUrl, string filePath, int timeout = 10000, Action<string> message = null)
        {
            // The request is created outside the try, so an invalid URL throws to the caller.
            HttpWebRequest webReq = (HttpWebRequest)WebRequest.Create(fileUrl);
            webReq.Method = "GET";
            webReq.UserAgent = CommonFunc.USER_AGENT;
            webReq.Accept = "*/*";
            webReq.Timeout = timeout;

            byte[] buff = new byte[8196];
            var isSucceeded = false;
            try
            {
                // The target file is created or truncated before the request is sent, so after a
                // failure it may be empty or partly written.
                using (FileStream destFs = new FileStream(filePath, FileMode.Create, FileAccess.Write))
                {
                    using(var webRes = (HttpWebResponse)webReq.GetResponse())
                    {
                        using(var srcFs = webRes.GetResponseStream())
                        {
                            while(true)
                            {
                                int readSize = srcFs.Read(buff, 0, buff.Length);
                                // Read returns 0 only at end of stream, and only then is the
                                // download counted as succeeded.
                                if (readSize == 0)
                                {
                                    isSucceeded = true;
                                    break;
                                }

                                destFs.Write(buff, 0, readSize);
                            }
                        }
                    }
                }
            }
            catch(Exception e)
            {
                if (message != null) { message(e.Message); }
            }

            return isSucceeded;
        }
    }
}
