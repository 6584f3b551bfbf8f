// Stand-in for FCardCDrive, the maker's driver for door controllers and card issuers (not served
// by any registry). No device is attached here: every command sent reports ConnectError, as the
// driver does when it cannot open the port or reach the controller.
using System;
using System.Collections.Generic;
using System.Threading;
using FCardCDrive.Connect;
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

        /// <summary>The connections opened for watching, by port or address.</summary>
        private readonly List<ConnectInfo> mWatched = new List<ConnectInfo>();

        public void WriteTime(ConnectInfo ci, bool bWait) { Send(ci, CommandCode.WriteTime); }
        public void WriteCardList(ConnectInfo ci, List<Card> cards) { Send(ci, CommandCode.WriteCardList); }
        public void DeleteCardList(ConnectInfo ci, List<Card> cards) { Send(ci, CommandCode.DeleteCardList); }
        public void Command(ConnectInfo ci, string name, params object[] args) { Send(ci, CommandCode.Other); }

        public void OpenConnForcibly(ConnectInfo ci) { lock (mWatched) mWatched.Add(ci); }
        public void ChannelAddWatchPacketType(ConnectInfo ci, ConnectInfo.e_EquptType type) { }
        public void Release() { lock (mWatched) mWatched.Clear(); }

        /// <summary>Reports, on a worker thread as the driver does, that the device cannot be reached.</summary>
        private void Send(ConnectInfo ci, int code)
        {
            ThreadPool.QueueUserWorkItem(_ =>
            {
                if (ci.ConnectError != null) ci.ConnectError(ci, code, null);
                var h = ConnectError;
                if (h != null) h(ci, code, null);
            });
        }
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
