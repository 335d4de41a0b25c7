/*
 * Tests CommonFunc's hashing of text and files and its HTTP helpers, which fetch a response body
 * and download to a file. Each HTTP test asks FreePort for a loopback port. The test that expects
 * answers runs an HttpListener on that port. The failure test leaves the port with no listener.
 * Failures are checked through the error callback and the empty or false result.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using booster;
using Xunit;

public class CommonFuncTests
{
    [Fact]
    public void CreateHashGivesTheMd5OfAStringAndOfAFileAndEmptyForAFileThatCannotBeRead()
    {
        // The temporary file holds the same three characters as the string, so both overloads must
        // yield the same digest.
        string path = Path.GetTempFileName();
        File.WriteAllText(path, "abc");
        string error = null;
        try
        {
            Assert.Equal("900150983cd24fb0d6963f7d28e17f72", CommonFunc.CreateHash("abc", m => error = m));
            Assert.Equal("900150983cd24fb0d6963f7d28e17f72", CommonFunc.CreateHash(path, FileShare.ReadWrite, m => error = m));
            Assert.Null(error);
            // A path that does not exist yields an empty string, and the message goes to the
            // callback instead of being thrown.
            Assert.Equal("", CommonFunc.CreateHash(path + ".missing", FileShare.ReadWrite, m => error = m));
            Assert.NotNull(error);
        }
        finally { File.Delete(path); }
    }

    [Fact]
    public async Task GetHttpResponseAndDownloadFileReadWhatTheServerSends()
    {
        string url = string.Format("http://127.0.0.1:{0}/", FreePort());
        string path = Path.GetTempFileName();
        using (var listener = new HttpListener())
        {
            listener.Prefixes.Add(url);
            listener.Start();
            // The background loop answers exactly two requests, one for each CommonFunc call
            // below; awaiting it later ends the test only after both were served.
            Task serving = Task.Run(() =>
            {
                for (int i = 0; i < 2; i++)
                {
                    var context = listener.GetContext();
                    // The reply echoes the request path, so each assertion shows which URL the
                    // helper actually requested.
                    byte[] body = Encoding.UTF8.GetBytes("<info><ver>1.0.2.0</ver></info> " + context.Request.Url.AbsolutePath);
                    context.Response.OutputStream.Write(body, 0, body.Length);
                    context.Response.Close();
                }
            });
            try
            {
                Assert.Equal("<info><ver>1.0.2.0</ver></info> /installerInfo.xml", CommonFunc.GetHttpResponse(url + "installerInfo.xml", "utf-8"));
                Assert.True(CommonFunc.DownloadFile(url + "splash/a.png", path));
                Assert.Equal("<info><ver>1.0.2.0</ver></info> /splash/a.png", File.ReadAllText(path));
                await serving;
            }
            finally { File.Delete(path); }
        }
    }

    [Fact]
    public void GetHttpResponseAndDownloadFileFailWhereNothingAnswers()
    {
        // The port was just released by FreePort and nothing binds it again, so every connection
        // attempt fails.
        string url = string.Format("http://127.0.0.1:{0}/x", FreePort());
        string path = Path.GetTempFileName();
        string error = null;
        try
        {
            Assert.Equal("", CommonFunc.GetHttpResponse(url, "utf-8", 1500, m => error = m));
            Assert.NotNull(error);
            error = null;
            Assert.False(CommonFunc.DownloadFile(url, path, 1500, m => error = m));
            Assert.NotNull(error);
        }
        finally { File.Delete(path); }
    }

    /// <summary>
    /// Binding to port 0 lets the system choose an unused port; stopping the probe frees it for the
    /// caller.
    /// </summary>
    static int FreePort()
    {
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        int port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        return port;
    }
}
