namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 行政区划 (GB2260): 省 Level 1, 市 Level 2, 区县 Level 3
    /// </summary>
    public class AreaInfo
    {
        public string Code { get; set; }
        public string Name { get; set; }
        public string FullName { get; set; }
        public int Level { get; set; }

        public override string ToString()
        {
            return FullName;
        }
    }
}
