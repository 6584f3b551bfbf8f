// Stand-in for FCardCDrive, the maker's driver for door controllers and card issuers (not served
// by any registry). The devices are described in Devices.xml beside this assembly (or the file
// named by FCARDCDRIVE_DEVICES): the card issuer's serial port, address and the card lying on it,
// and each door controller by SN with its password, whether it answers, and the cards it holds.
// Commands answer on worker threads, as the driver does: CommandAchieve, CommandTimeout (no reply),
// ConnectError (controller not listed or Online="false") or PasswordError (password differs).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Xml.Linq;
using FCardCDrive.Connect;
using FCardCDrive.FC8900;
using FCardCDrive.RuleOrCommand.Command;

namespace FCardCDrive
{
    /// <summary>A card written to or deleted from a controller's card list.</summary>
    public class Card
    {
    }

    public class ConnectMain
    {
        public delegate void CommandAchieveEventHandler(ConnectInfo oInfo, int iCommandCode, object oValue);
        public delegate void CommandTimeoutEventHandler(ConnectInfo oInfo, int iCommandCode, int iStep, object oValue);
        public delegate void ConnectErrorEventHandler(ConnectInfo oInfo, int iCommandCode, object oValue);
        public delegate void PasswordErrorEventHandler(ConnectInfo oInfo, int iCommandCode, object oValue);
        public delegate void WatchEventEventHandler(ConnectInfo oInfo, int iRecordCode, byte[] bData);

        public event CommandAchieveEventHandler CommandAchieve;
        public event CommandTimeoutEventHandler CommandTimeout;
        public event ConnectErrorEventHandler ConnectError;
        public event PasswordErrorEventHandler PasswordError;
        public event WatchEventEventHandler WatchEvent;

        /// <summary>The file describing the devices.</summary>
        public static string DevicesFile = Environment.GetEnvironmentVariable("FCARDCDRIVE_DEVICES")
            ?? Path.Combine(Path.GetDirectoryName(typeof(ConnectMain).Assembly.Location), "Devices.xml");
        private static readonly object FileLock = new object();

        /// <summary>The issuers being watched, with the card last reported on each.</summary>
        private readonly Dictionary<ConnectInfo, string> mWatched = new Dictionary<ConnectInfo, string>();
        private Timer mWatchTimer;

        public void WriteTime(ConnectInfo ci, bool bWait)
        {
            Send(ci, CommandCode.WriteTime, c => { c.SetAttributeValue("Clock", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")); return null; });
        }

        public void WriteCardList(ConnectInfo ci, List<Card> cards)
        {
            Send(ci, CommandCode.WriteCardList, c =>
            {
                foreach (FC8900Card card in cards.OfType<FC8900Card>())
                {
                    Find(c, card.Card)?.Remove();
                    c.Add(new XElement("Card", new XAttribute("Number", card.Card),
                        new XAttribute("Expiry", card.ExpiryDate.ToString("yyyy-MM-dd HH:mm:ss")),
                        new XAttribute("OpenCount", card.OpenCount),
                        new XAttribute("Doors", string.Join(",", Enumerable.Range(1, 4).Where(d => card.get_Door((byte)d)))),
                        new XAttribute("TimeGroups", string.Join(",", Enumerable.Range(1, 4).Select(d => card.get_TimeGroupNum((byte)d))))));
                }
                return null;
            });
        }

        public void DeleteCardList(ConnectInfo ci, List<Card> cards)
        {
            Send(ci, CommandCode.DeleteCardList, c =>
            {
                foreach (FC8900Card card in cards.OfType<FC8900Card>()) Find(c, card.Card)?.Remove();
                return null;
            });
        }

        private static XElement Find(XElement controller, uint number)
        {
            return controller.Elements("Card").FirstOrDefault(e => (string)e.Attribute("Number") == number.ToString());
        }

        /// <summary>Card-issuer commands: ReadAddr, IC_SelectCard, SetICCheckPassword.</summary>
        public void Command(ConnectInfo ci, string name, params object[] args)
        {
            Send(ci, CommandCode.Other, r =>
            {
                switch (name)
                {
                    case "ReadAddr":
                        return (int)((uint?)r.Attribute("Addr") ?? 1);
                    case "IC_SelectCard":
                        byte[] id = CardBytes((string)r.Attribute("Card"));
                        var data = new List<byte> { 0, 1, (byte)id.Length };   // status, card type, id length
                        data.AddRange(id.Reverse());                          // the id, low byte first
                        return new SelectCardResult { IsSelected = id.Length > 0, Data = data.ToArray() };
                    case "SetICCheckPassword":
                        r.SetAttributeValue("ICCheck", string.Join(",", args.Select(a => Convert.ToString(a, CultureInfo.InvariantCulture))));
                        return null;
                }
                return null;
            });
        }

        /// <summary>The card's number as written in the file (hexadecimal, high byte first).</summary>
        private static byte[] CardBytes(string hex)
        {
            hex = (hex ?? string.Empty).Trim();
            return Enumerable.Range(0, hex.Length / 2).Select(i => Convert.ToByte(hex.Substring(i * 2, 2), 16)).ToArray();
        }

        /// <summary>Watches an issuer: a card laid on it (a new Card value in the file) is reported by WatchEvent.</summary>
        public void OpenConnForcibly(ConnectInfo ci)
        {
            lock (mWatched)
            {
                mWatched[ci] = null;
                if (mWatchTimer == null) mWatchTimer = new Timer(_ => Poll(), null, 0, 300);
            }
        }

        public void ChannelAddWatchPacketType(ConnectInfo ci, ConnectInfo.e_EquptType type) { }

        public void Release()
        {
            lock (mWatched)
            {
                mWatched.Clear();
                if (mWatchTimer != null) mWatchTimer.Dispose();
                mWatchTimer = null;
            }
        }

        private void Poll()
        {
            List<KeyValuePair<ConnectInfo, byte[]>> seen = new List<KeyValuePair<ConnectInfo, byte[]>>();
            lock (mWatched)
            {
                foreach (ConnectInfo ci in mWatched.Keys.ToList())
                {
                    XElement r = Device(ci);
                    string card = r == null ? null : (string)r.Attribute("Card");
                    if (!string.IsNullOrEmpty(card) && card != mWatched[ci])
                    {
                        byte[] id = CardBytes(card);
                        seen.Add(new KeyValuePair<ConnectInfo, byte[]>(ci, new byte[] { 1, (byte)id.Length }.Concat(id).ToArray()));
                    }
                    mWatched[ci] = card;
                }
            }
            var h = WatchEvent;
            if (h != null) foreach (var kv in seen) h(kv.Key, 1, kv.Value);
        }

        /// <summary>The file's element for a device: an issuer by serial port, a controller by SN.</summary>
        private static XElement Device(ConnectInfo ci, XDocument doc = null)
        {
            doc = doc ?? Load();
            if (ci.EquptType == ConnectInfo.e_EquptType.Reader)
                return doc.Root.Elements("Reader").FirstOrDefault(e => (int?)e.Attribute("Port") == ci.CommPort);
            return doc.Root.Elements("Controller").FirstOrDefault(e => (string)e.Attribute("SN") == ci.SN);
        }

        private static XDocument Load()
        {
            lock (FileLock)
                return File.Exists(DevicesFile) ? XDocument.Load(DevicesFile) : new XDocument(new XElement("Devices"));
        }

        /// <summary>Runs a command against the file on a worker thread and reports the outcome.</summary>
        private void Send(ConnectInfo ci, int code, Func<XElement, object> run)
        {
            ThreadPool.QueueUserWorkItem(_ =>
            {
                object value = null;
                string outcome;
                lock (FileLock)
                {
                    XDocument doc = Load();
                    XElement dev = Device(ci, doc);
                    if (dev == null && ci.EquptType == ConnectInfo.e_EquptType.Reader)
                        outcome = "Timeout";   // a port without an issuer gives no reply
                    else if (dev == null || (string)dev.Attribute("Online") == "false")
                        outcome = "ConnectError";
                    else if ((string)dev.Attribute("Timeout") == "true")
                        outcome = "Timeout";
                    else if (dev.Attribute("Password") != null && !string.Equals((string)dev.Attribute("Password"), ci.Password, StringComparison.OrdinalIgnoreCase))
                        outcome = "PasswordError";
                    else
                    {
                        value = run(dev);
                        doc.Save(DevicesFile + ".new");   // replaced whole, so that a reader never sees half a file
                        File.Replace(DevicesFile + ".new", DevicesFile, null);
                        outcome = "Achieve";
                    }
                }
                switch (outcome)
                {
                    case "Achieve":
                        if (ci.CommandAchieve != null) ci.CommandAchieve(ci, code, value);
                        if (CommandAchieve != null) CommandAchieve(ci, code, value);
                        break;
                    case "Timeout":
                        if (ci.CommandTimeout != null) ci.CommandTimeout(ci, code, 0, null);
                        if (CommandTimeout != null) CommandTimeout(ci, code, 0, null);
                        break;
                    case "ConnectError":
                        if (ci.ConnectError != null) ci.ConnectError(ci, code, null);
                        if (ConnectError != null) ConnectError(ci, code, null);
                        break;
                    default:
                        if (PasswordError != null) PasswordError(ci, code, null);
                        break;
                }
            });
        }
    }

    /// <summary>The reply to IC_SelectCard: whether a card was found, and [status, type, id length, id low byte first].</summary>
    public class SelectCardResult
    {
        public bool IsSelected { get; set; }
        public byte[] Data { get; set; }
    }
}

namespace FCardCDrive.Connect
{
    public class ConnectInfo
    {
        public enum e_ConnectType { COM = 0, Net = 1 }
        public enum e_EquptType { DoorCtrl, ParkingCtrl, Reader }

        public delegate void DegCommandAchieve(ConnectInfo oInfo, int iCommandCode, object oValue);
        public delegate void DegCommandTimeout(ConnectInfo oInfo, int iCommandCode, int iStep, object oValue);
        public delegate void DegConnectError(ConnectInfo oInfo, int iCommandCode, object oValue);

        public DegCommandAchieve CommandAchieve;
        public DegCommandTimeout CommandTimeout;
        public DegConnectError ConnectError;

        public string SN { get; set; }
        public e_ConnectType ConnType { get; set; }
        public int CommPort { get; set; }
        public int CommBaudrate { get; set; }
        public string IP { get; set; }
        public ushort NetPort { get; set; }
        public e_EquptType EquptType { get; set; }
        public string Password { get; set; }
        public int RestartCount { get; set; }
        public int TimeOutMSEL { get; set; }
        public string Desc { get; set; }
        public uint Addr { get; set; }
    }
}

namespace FCardCDrive.FC8900
{
    /// <summary>A card of the FC8900 controllers: number, expiry, open count, time groups and doors.</summary>
    public class FC8900Card : Card
    {
        private readonly byte[] mTimeGroup = new byte[4];
        private readonly bool[] mDoor = new bool[4];

        public uint Card { get; set; }
        public DateTime ExpiryDate { get; set; }
        public ushort OpenCount { get; set; }

        public void set_TimeGroupNum(byte door, byte group) { mTimeGroup[door - 1] = group; }
        public byte get_TimeGroupNum(byte door) { return mTimeGroup[door - 1]; }
        public void set_Door(byte door, bool allowed) { mDoor[door - 1] = allowed; }
        public bool get_Door(byte door) { return mDoor[door - 1]; }
    }

    public class FC8900HCard : FC8900Card
    {
    }
}

namespace FCardCDrive.RuleOrCommand.Command
{
    /// <summary>The command codes the driver reports back in its events.</summary>
    public static class CommandCode
    {
        public const int Other = 0;
        public const int WriteTime = 2;
        public const int WriteCardList = 42;
        public const int DeleteCardList = 43;
    }
}

namespace FCardCDrive.RuleOrCommand.Common
{
    /// <summary>Marks the namespace, which the callers import.</summary>
    internal static class NamespaceMarker { }
}
