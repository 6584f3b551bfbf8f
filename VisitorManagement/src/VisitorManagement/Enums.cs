namespace VisitorManagement
{
    /// <summary>
    /// 读卡、发卡的结果
    /// </summary>
    public enum CardReaderEnum
    {
        Succeed,//成功
        CardUsing,//卡片正在使用
        CardLosing,//卡片已挂失
        BlackCard,//黑名单卡
        NotEmplInTeam,//分组内没有门权限
        IsNotTheSystemCard,//非本系统卡片
        CardNotUsing,//卡片未使用
        ConnectionFail,//连接失败
        Fail,//失败
        AntiCollision,//多张卡冲突
        TooMuchCards,//卡片过多
        SelectCardFail//选卡失败
    }

    /// <summary>
    /// 添加操作员的结果
    /// </summary>
    public enum CreateOperatorEnum
    {
        Success,
        Failure,
        Exist//操作员已存在
    }

    /// <summary>
    /// 修改操作员的结果
    /// </summary>
    public enum ChangeOperatorEnum
    {
        Success,
        Failure,
        Exist//操作员名称已存在
    }

    /// <summary>
    /// 操作员的权限等级：0 无权限，1 查看，2 修改
    /// </summary>
    public enum Permission
    {
        None,
        View,
        Modify
    }

    /// <summary>
    /// 搜索到的发卡器：串口号和地址
    /// </summary>
    public class ReaderDetial
    {
        public int COM { get; set; }
        public int Addr { get; set; }
    }
}
