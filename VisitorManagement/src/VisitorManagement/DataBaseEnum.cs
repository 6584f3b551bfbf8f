namespace VisitorManagement
{
    /// <summary>
    /// Values are implicit from zero, so reordering members changes their integers.
    /// </summary>
    public enum DataBaseEnum
    {
        ExistVisitor,//已保存，不需要重复保存
        NotExist3500,//身份证库查询的时候，不在库中
        Success,//执行成功
        Failure,//执行失败
        CreateDatabaseFailure//创建数据库失败
    }
}
