/*
 * One attendance punch per person: ID card, time, direction, image, channel and coordinates, all
 * as strings; AttendType is "001" unless the caller overrides it.
 */
namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 考勤上传参数用
    /// </summary>
    internal class DataList
    {
        public string IdCardType { get; set; }
        public string IdCardNumber { get; set; }
        public string AttendType { get; set; } = "001";
        public string Date { get; set; }
        public string Direction { get; set; }
        public string Image { get; set; }
        public string Channel { get; set; }
        public string Lng { get; set; }
        public string Lat { get; set; }
    }
}
