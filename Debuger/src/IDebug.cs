namespace Debuger
{
    /// <summary>
    /// 调试接口。Debug 的成员 (ToJson, FileWrite) 都是静态方法，接口无法声明静态成员，因此这里没有成员。
    /// </summary>
    public interface IDebug
    {
    }
}
