/*
 * Opens a serial card reader through a native library and exposes thin wrappers over its card
 * functions, each passing device address 0 and the first element of a managed array, so the native
 * code reads or writes through that array's memory. SelectCard runs request, anticollision and
 * select in that order and, only on full success, caches the answer bytes and serial number.
 * CardType, CardID, IsS50 and IsS70 read that cache. Open uses mCom as the port number at 115200
 * baud.
 */
using System;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Text;

namespace CardHelper
{
    public class CardReader
    {
        #region Static

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short GetVersionAPI(ref byte ver);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short OpenComm(string Com, int baudrate);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short CloseComm();

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short MF_Request(int iAddr, byte mode, ref byte ATQ);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short MF_Anticoll(int iAddr, ref byte UID, ref byte status);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short MF_Select(int iAddr, ref byte UID);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short MF_LoadKey(int iAddr, ref byte Key);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short MF_Auth(int iAddr, byte KeyAb, ref byte UID, byte add_blk);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short MF_Read(int iAddr, byte add_blk, byte num_blk, ref byte buffer);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short MF_Write(int iAddr, byte add_blk, byte num_blk, ref byte buffer);

        [DllImport("CVAPIV01.dll", CallingConvention = CallingConvention.StdCall, ExactSpelling = true, SetLastError = true)]
        private static extern short ActiveBuzzer(int iAddr, byte mode, ref byte buffer);

        #endregion

        public string Version()
        {
            // The whole 64-byte buffer is decoded and GetVersionAPI's result code is ignored, so
            // unused zero bytes appear as '\0' characters at the end of the string.
            var vArr = new byte[64];
            GetVersionAPI(ref vArr[0]);
            return Encoding.Default.GetString(vArr);
        }
        /// <summary>
        /// mCOMOpen is true only after OpenComm returned 0; mCom is formatted into the port name,
        /// e.g. 3 gives "COM3".
        /// </summary>
        private bool mCOMOpen;
        public byte mCom;

        /// <summary>
        /// 打开串口
        /// </summary>
        /// <returns></returns>
        public bool Open()
        {
            // Reopening closes the port first.
            if (mCOMOpen)
            {//如果打开着则先关闭
                Close();
            }
            mCOMOpen = (0 == OpenComm(String.Format("COM{0}", mCom), 115200));
            return mCOMOpen;
        }
        /// <summary>
        /// 关闭串口
        /// </summary>
        public void Close()
        {
            // CloseComm is called even when no port is open, and its result is ignored.
            CloseComm();
            mCOMOpen = false;
        }
        public int MFRequest(byte mode, ref byte[] ATQ)
        {
            // Each wrapper indexes element 0, so an empty array throws IndexOutOfRangeException
            // before the native call.
            return MF_Request(0, mode, ref ATQ[0]);
        }
        public int MFAnticoll(ref byte[] UID, ref byte status)
        {
            return MF_Anticoll(0, ref UID[0], ref status);
        }
        public int MFSelect(byte[] UID)
        {
            return MF_Select(0, ref UID[0]);
        }
        public int MFLoadKey(byte[] key)
        {
            return MF_LoadKey(0, ref key[0]);
        }
        public int MFAuth(byte KeyAb, byte[] UID, byte add_blk)
        {
            return MF_Auth(0, KeyAb, ref UID[0], add_blk);
        }
        public int MFRead(byte add_blk, byte num_blk, ref byte[] buffer)
        {
            return MF_Read(0, add_blk, num_blk, ref buffer[0]);
        }
        public int MFWrite(byte add_blk, byte num_blk, byte[] buffer)
        {
            return MF_Write(0, add_blk, num_blk, ref buffer[0]);
        }
        public int AcBuzzer()
        {
            // A new array is already zeroed, so only byte 0 set to 1 changes its contents before
            // it goes to the buzzer call with mode 4.
            var cbflash = new byte[6];
            Array.Clear(cbflash, 0, 5);
            cbflash[0] = 1;
            return ActiveBuzzer(0, 4, ref cbflash[0]);
        }

        /// <summary>
        /// These caches are written only by a successful SelectCard.
        /// </summary>
        private byte[] mATQ = new byte[2];
        private byte[] mUID = new byte[4];

        public int SelectCard()
        {
            var ATQ = new byte[2];
            //清堆栈
            Array.Clear(mATQ, 0, 2);
            Array.Clear(mUID, 0, 4);
            //寻卡
            if (MFRequest(0, ref ATQ) != 0)//0为寻所有
                return 1;

            var UID = new byte[4];
            byte status = 0;
            if (MFAnticoll(ref UID, ref status) != 0)
            {
                return 2;
            }
            if (status == 1)
                return 3;
            //接着选卡
            if (MFSelect(UID) != 0)
                return 4;

            // Local buffers are copied into the cache only after all three steps succeed.
            Array.Copy(ATQ, mATQ, 2);
            Array.Copy(UID, mUID, 4);
            return 0;
        }

        public byte CardType
        {
            get { return mATQ[0]; }
        }

        /// <summary>
        /// 得到指定卡的序列号
        /// </summary>
        /// <returns>卡序列号</returns>
        public long CardID
        {
            get
            {
                // Copying protects mUID from the in-place reverse and from ByteTolong zeroing byte
                // 0; e.g. mUID {0x11,0x22,0x33,0x44} reverses to {0x44,0x33,0x22,0x11}, byte 0
                // becomes 0, giving 0x332211 = 3351057.
                var buff = new byte[4];
                Array.Copy(mUID, buff, 4);
                Array.Reverse(buff);
                return ByteTolong(buff);
            }
        }

        /// <summary>
        /// 判断是否是S50系列卡
        /// </summary>
        /// <returns></returns>
        public bool IsS50()
        {
            return (CardType == 4);
        }
        /// <summary>
        /// 判断是否是S70系列卡
        /// </summary>
        /// <returns></returns>
        public bool IsS70()
        {
            return (CardType == 2);
        }
        //十六进制转int
        public long ByteTolong(byte[] bTmp)
        {
            // The caller's array is changed: byte 0 is forced to 0, so only bytes 1 to 3 count,
            // read big-endian, and the result is at most 0xFFFFFF = 16777215; the array needs at
            // least 4 elements.
            bTmp[0] = 0;
            long iTmp = 0;
            for (uint i = 0; i < 4; i++)
            {
                iTmp = iTmp << 8;
                iTmp += bTmp[i];
            }
            return iTmp;
        }

    }
}
