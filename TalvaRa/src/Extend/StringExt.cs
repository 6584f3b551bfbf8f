namespace TalvaRa.Extend
{
  public static class StringExt
  {
    /// <summary>
    /// 是否是null或者空
    /// </summary>
    /// <param name="str"></param>
    /// <returns></returns>
    public static bool IsNullOrEmpty(this string str)
    {
      // Extension form lets a null reference call this without throwing.
      return string.IsNullOrEmpty(str);
    }
  }
}
