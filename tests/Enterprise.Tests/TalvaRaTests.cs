/*
 * Tests the TalvaRa HTTP helper against a one-shot TCP listener on loopback, and the file and XML
 * helpers of IoOper against fresh temporary folders. Serve starts the listener, returns its URL at
 * once and answers on a background task, so each DoPost test calls Serve first and only then
 * posts. Reply builds the raw HTTP response that a handler returns. Each IoOper test writes under
 * a folder of its own, so no test sees another test's files.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using TalvaRa.Extend;
using TalvaRa.Http;
using TalvaRa.Utility;
using Xunit;

namespace Enterprise.Tests
{
    public class WebUtilsTests
    {
        /// <summary>A request as it arrived: its headers and its body.</summary>
        class Request
        {
            /// <summary>
            /// Headers holds everything up to and including the blank line; Body is the
            /// Content-Length bytes read after it, decoded as UTF-8.
            /// </summary>
            public string Headers, Body;
        }

        /// <summary>
        /// Serves one request on a free loopback port with the reply the handler gives (status line,
        /// headers and body, or null for no reply); returns the URL.
        /// </summary>
        static string Serve(Func<Request, string> handle)
        {
            // Port 0 lets the system pick a free port; LocalEndpoint gives the real port once
            // Start has run.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            // The task serves one connection and then stops the listener, so each URL answers
            // exactly one request.
            Task.Run(() =>
            {
                using (var client = listener.AcceptTcpClient())
                {
                    var stream = client.GetStream();
                    // Bytes are read one at a time until the header terminator appears, so no body
                    // byte is consumed along with the headers.
                    var raw = new List<byte>();
                    while (!Encoding.ASCII.GetString(raw.ToArray()).Contains("\r\n\r\n")) raw.Add((byte)stream.ReadByte());
                    var request = new Request { Headers = Encoding.ASCII.GetString(raw.ToArray()) };
                    // The body length comes from the request's own Content-Length header, matched
                    // without regard to case.
                    var length = int.Parse(Regex.Match(request.Headers, @"Content-Length: (\d+)", RegexOptions.IgnoreCase).Groups[1].Value);
                    var body = new byte[length];
                    // Read may return fewer bytes than asked for, so the loop keeps reading until
                    // the whole body has arrived.
                    for (var read = 0; read < length;) read += stream.Read(body, read, length - read);
                    request.Body = Encoding.UTF8.GetString(body);
                    var reply = handle(request);
                    // A null reply writes nothing before the connection is closed; the timeout
                    // test uses this with a handler that blocks first.
                    if (reply != null)
                    {
                        var bytes = Encoding.UTF8.GetBytes(reply);
                        stream.Write(bytes, 0, bytes.Length);
                    }
                }
                listener.Stop();
            });
            return "http://127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port + "/open.api";
        }

        /// <summary>
        /// Content-Length counts UTF-8 bytes, not characters: each Chinese character here takes
        /// three bytes, so a five-character body is sent as 15 bytes. Connection: close tells the
        /// client that no further response follows.
        /// </summary>
        static string Reply(string status, string contentType, string body) =>
            "HTTP/1.1 " + status + "\r\nContent-Type: " + contentType + "\r\nContent-Length: " + Encoding.UTF8.GetByteCount(body) + "\r\nConnection: close\r\n\r\n" + body;

        [Fact]
        public void DoPostSendsUrlEncodedBodyAndDecodesUtf8Reply()
        {
            Request received = null;
            var url = Serve(request =>
            {
                received = request;
                return Reply("200 OK", "application/json; charset=utf-8", "{\"code\":\"0\",\"message\":\"班组已存在!\"}");
            });

            // SortedDictionary orders the keys, so data comes before method in the posted body.
            var parameters = new SortedDictionary<string, string> { { "data", "{\"teamName\":\"木工 班\"}" }, { "method", "Team.Add" } };
            var result = new WebUtils().DoPost(url, parameters);

            Assert.Equal("200", result.StatusCode);
            Assert.Equal("{\"code\":\"0\",\"message\":\"班组已存在!\"}", result.HttpBody);
            // The expected body shows the encoding DoPost applies: lowercase percent escapes for
            // the UTF-8 bytes and '+' for the space.
            Assert.Equal("data=%7b%22teamName%22%3a%22%e6%9c%a8%e5%b7%a5+%e7%8f%ad%22%7d&method=Team.Add", received.Body);
            Assert.Contains("Content-Type: application/x-www-form-urlencoded;charset=utf-8", received.Headers);
        }

        [Fact]
        public void DoPostReportsErrorStatusWithItsBody()
        {
            var url = Serve(request => Reply("500 Internal Server Error", "text/plain", "服务器错误"));

            var result = new WebUtils().DoPost(url, null);

            // An error status is reported as the text ProtocolError rather than as the numeric
            // code, yet the body of the error response is still returned.
            Assert.Equal("ProtocolError", result.StatusCode);
            Assert.Equal("服务器错误", result.HttpBody);
        }

        [Fact]
        public void DoPostTimesOutWhenTheServerDoesNotAnswer()
        {
            var release = new ManualResetEventSlim();
            // The handler blocks for up to five seconds, far longer than the 300 timeout set on
            // the client, and then returns no reply.
            var url = Serve(request => { release.Wait(5000); return null; });

            var result = new WebUtils { TimeOut = 300 }.DoPost(url, new Dictionary<string, string> { { "a", "1" } });
            // Releasing the handler after DoPost returns lets the server task finish and stop the
            // listener.
            release.Set();

            Assert.Equal("Timeout", result.StatusCode);
            // On timeout the body is an empty string, not null.
            Assert.Equal(string.Empty, result.HttpBody);
        }

        [Fact]
        public void BuildQueryLeavesABareSeparatorForAnEmptyValue()
        {
            var parameters = new SortedDictionary<string, string> { { "appid", "a b" }, { "corpsign", "" }, { "data", "x" } };

            // The empty corpsign value drops its pair but keeps its separator, which gives two
            // ampersands. The second argument decides whether values are encoded, so "a b" becomes
            // "a+b" only when it is true.
            Assert.Equal("appid=a+b&&data=x", WebUtils.BuildQuery(parameters, true));
            Assert.Equal("appid=a b&&data=x", WebUtils.BuildQuery(parameters, false));
        }

        [Fact]
        public void IsNullOrEmptyHoldsForNull()
        {
            // An extension method is a static call, so it runs on a null receiver without
            // throwing; a single space does not count as empty.
            Assert.True(((string)null).IsNullOrEmpty());
            Assert.True("".IsNullOrEmpty());
            Assert.False(" ".IsNullOrEmpty());
        }
    }

    public class IoOperTests
    {
        static string TempFolder()
        {
            // The N format gives 32 hex digits without hyphens, and a new GUID on each call gives
            // each test its own folder.
            var folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        [Fact]
        public void FileWriteAppendsOrOverwritesAsUtf8()
        {
            var path = Path.Combine(TempFolder(), "Msg.log");

            Assert.True(IoOper.FileWrite(path, "第一行", false));
            // With true then false, the text is added after a line break, behind a yyyy-MM-dd
            // HH:mm:ss stamp and a tab, as the pattern below checks.
            Assert.True(IoOper.FileWrite(path, "第二行", true, false));
            var text = File.ReadAllText(path, Encoding.UTF8);
            Assert.StartsWith("第一行\r\n", text);
            Assert.Matches(@"^第一行\r\n\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\t第二行$", text);

            // With true as the only flag, the file's content is replaced by the text alone, with
            // no stamp.
            Assert.True(IoOper.FileWrite(path, "新文件", true));
            Assert.Equal("新文件", IoOper.ReadFileToText(path));
            // The folder Msg.log.d does not exist, yet FileWrite succeeds here. By contrast, the
            // absent folder named missing in the next test makes it return false.
            Assert.True(IoOper.FileWrite(TempFolder() + "\\Msg.log.d\\Msg.log", "x", false));   // a folder named after the file
        }

        [Fact]
        public void FileWriteReportsFailureInsteadOfThrowing()
        {
            // Failures, a null path included, come back as false rather than as exceptions.
            Assert.False(IoOper.FileWrite(null, "x", false));
            Assert.False(IoOper.FileWrite(Path.Combine(TempFolder(), "missing", "a.txt"), "x", false));
        }

        [Fact]
        public void MissingFilesReadAsEmpty()
        {
            var path = Path.Combine(TempFolder(), "none.txt");

            // A missing file reads as an empty string and as an empty byte array.
            Assert.Equal(string.Empty, IoOper.ReadFileToText(path));
            Assert.Empty(IoOper.ReadFileToByte(path));
        }

        [Fact]
        public void XmlNodesAreReadModifiedAndCreated()
        {
            var path = Path.Combine(TempFolder(), "set.xml");
            File.WriteAllText(path, "<Root><Item>a</Item><Item>b</Item></Root>");

            // The index picks among the matching nodes, counting from zero, so 1 is the second
            // Item; an index past the last match gives an empty string.
            Assert.Equal("b", IoOper.ReadXML(path, "/Root/Item", 1));
            Assert.Equal(string.Empty, IoOper.ReadXML(path, "/Root/Item", 5));
            Assert.True(IoOper.ExistsNode(path, "/Root/Item", 1));
            Assert.False(IoOper.ExistsNode(path, "/Root/Other"));

            IoOper.ModifyXML(path, "/Root/Item", "c", 1);
            Assert.Equal("c", IoOper.ReadXML(path, "/Root/Item", 1));

            // The new node is added under the existing /Root; when the parent path matches
            // nothing, CreateNodeXML returns false.
            Assert.True(IoOper.CreateNodeXML(path, "/Root", "New", "n", 0));
            Assert.Equal("n", IoOper.ReadXML(path, "/Root/New"));
            Assert.False(IoOper.CreateNodeXML(path, "/Root/Other", "New", "n", 0));
        }
    }
}
