namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 接口返回结果: code 为 "0" 时成功
    /// </summary>
    public class ApiResult<T>
    {
        public string Code { get; set; }
        public string Message { get; set; }
        public T Data { get; set; }
    }
}
