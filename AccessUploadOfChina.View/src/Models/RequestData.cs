/*
 * Wraps one serial code of any type T in an object whose only property is requestSerialCode.
 */
namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 异步结果查询的请求数据: {"requestSerialCode":...}
    /// </summary>
    public class RequestData<T>
    {
        public RequestData(T requestSerialCode)
        {
            this.requestSerialCode = requestSerialCode;
        }

        public T requestSerialCode { get; set; }
    }
}
