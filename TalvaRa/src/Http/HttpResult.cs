namespace TalvaRa.Http
{
  /// <summary>
  /// http响应对象
  /// </summary>
  public class HttpResult
  {
    /// <summary>
    /// http状态码
    /// </summary>
    public string StatusCode { get; set; }

    /// <summary>
    /// 状态码描述
    /// </summary>
    public string StatusText { get; set; }

    /// <summary>
    /// http响应正文
    /// </summary>
    public string HttpBody { get; set; }
  }
}
