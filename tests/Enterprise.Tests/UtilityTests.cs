/*
 * Checks the shared static stores of two helpers. DataPool trims keys and overwrites a key's
 * value, and its ConnectionString is the entry under dbsStr. Debug.ToJson returns null along with
 * the error text when serialization fails, and Debug.FileWrite appends stamped lines.
 */
using System;
using System.IO;
using AccessUploadOfChina.Utility;
using Debuger;
using Xunit;

namespace Enterprise.Tests
{
    public class DataPoolTests
    {
        [Fact]
        public void KeysAreTrimmedAndOverwritten()
        {
            DataPool.SetData(" pool-key ", 1);
            DataPool.SetData("pool-key", 2);

            // Both keys trim to pool-key, so the second SetData replaced the first value.
            Assert.Equal(2, DataPool.GetData("  pool-key"));
            Assert.Null(DataPool.GetData(""));
            Assert.Null(DataPool.GetData("absent"));
        }

        [Fact]
        public void ConnectionStringIsKeptInThePool()
        {
            DataPool.ConnectionString = "Server=127.0.0.1";
            Assert.Equal("Server=127.0.0.1", DataPool.GetData("dbsStr"));

            DataPool.SetData("dbsStr", 5);
            // Once dbsStr holds a non-string, ConnectionString reads back null.
            Assert.Null(DataPool.ConnectionString);
        }
    }

    public class DebugTests
    {
        [Fact]
        public void ToJsonGivesNullAndTheMessageOnFailure()
        {
            string error;
            Assert.Equal("{\"Name\":\"班组\"}", Debug.ToJson(new { Name = "班组" }, out error));
            Assert.Equal(string.Empty, error);

            var loop = new Node();
            // The node refers to itself, so serializing it cannot end; ToJson reports the loop
            // instead of throwing.
            loop.Next = loop;
            Assert.Null(Debug.ToJson(loop));
            Assert.Null(Debug.ToJson(loop, out error));
            Assert.Contains("loop", error);
        }

        class Node { public Node Next { get; set; } }

        [Fact]
        public void FileWriteAppendsStampedLines()
        {
            var folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            var path = Path.Combine(folder, "debug.txt");

            Assert.True(Debug.FileWrite(path, "a", false));
            Assert.True(Debug.FileWrite(path, "b", true));

            // The first write carries no stamp; the appended one sits on a new line after the
            // timestamp and a tab.
            Assert.Matches(@"^a\r\n\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\tb$", File.ReadAllText(path));
            Assert.True(Debug.FileWrite(folder + "\\debug.txt.d\\debug.txt", "c"));   // a folder named after the file
            Assert.False(Debug.FileWrite(null, "x"));
        }
    }
}
