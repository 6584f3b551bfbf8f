/*
 * Data holder for one access-control device, used to build connection details and to name it in
 * the card-state log: ID, name, serial number and link settings. ConnType, per its own comment,
 * picks serial, parallel or network, and the port, baud rate, address, network port and password
 * fields describe those links.
 */
namespace VisitorManagement
{
    public class Equipment
    {
        public int EquptID
        {
            get;
            set;
        }
        public string EquptName
        {
            get;
            set;
        }
        /// <summary>
        /// 逻辑端口号
        /// </summary>
        public int PortNum
        {
            get;
            set;
        }
        public string EquptSN
        {
            get;
            set;
        }
        public int ReadCount
        {
            get;
            set;
        }
        /// <summary>
        /// Nullable, unlike EmplOfEqupt.PermitTime, so a device row may carry no permit time.
        /// </summary>
        public double? PermitTime
        {
            get;
            set;
        }
        public int TimePiece
        {
            get;
            set;
        }
        /// <summary>
        /// 连接方式(0:串口,1:并口,2:网口)
        /// </summary>
        public int ConnType
        {
            get;
            set;
        }
        public string IPAddr
        {
            get;
            set;
        }
        public int NetPort
        {
            get;
            set;
        }
        public int EquptType
        {
            get;
            set;
        }
        public byte[] ConnPsw
        {
            get;
            set;
        }
        public int ComPort
        {
            get;
            set;
        }
        public int CommBaudrate
        {
            get;
            set;

        }
    }
}
