/*
 * Data holder for one EmplOfEqupt row, a person's permission on one device: PermitTime is an OLE
 * Automation date number compared with DateTime.Now.ToOADate() to find expired cards,
 * DownloadState 1 marks rows counted as due and LoseCard sets 2.
 */
namespace VisitorManagement
{
    public class EmplOfEqupt
    {
        public int PersonnelID
        {
            get;
            set;
        }
        public int EquptID
        {
            get;
            set;
        }
        public double PermitTime
        {
            get;
            set;
        }
        public byte[] TimePieceIndex { get; set; }
        public int ReadCount
        {
            get;
            set;
        }
        public byte[] OpenLock
        {
            get;
            set;
        }
        public int DownloadState
        {
            get;
            set;
        }
    }
}
