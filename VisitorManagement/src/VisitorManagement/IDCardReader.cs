/*
 * Enumerates the outcomes of an identity card read, from missing reader or card to success or
 * failure.
 */
using System.Windows.Forms;
using FCARD.Common;
using Microsoft.Win32;
using FCARD.CommonOp;
using System.Windows;

namespace VisitorManagement
{
    public enum IDCardReader
    {
        NoReader,//无读卡设备
        NoCard,//没插身份证
        Succeed,//成功
        Failure//失败
        
    }
}
