/*
 * Carries one wanted person's record, every detail held as a string; strUrl is the page address
 * WantedBLL passes to the data layer to fetch the other details.
 */
namespace VisitorManagement
{
    public class Wanted
    {
        /// <summary>
        /// AutoID is not filled by the web or Excel imports in WantedBLL.
        /// </summary>
        public int AutoID
        { get; set; }
        public string Name
        { get; set; }
        public string strUrl
        { get; set; }
        public string Accent                    // 方言口音
        { get; set; }
        public string Gender                    // 性别
        {get ;set;}
        public string Birthday                  // 出生年月
        { get; set; }
        public string IDnumber                  //身份证
        {get;set;}
        public string High                      //身高
        {get;set;}
        public string WantedTime                //通缉时间
        {get;set;}
        public string Address                   //户籍地址
        { get; set; }
        public string BodyTag                   //体态特征
        {get;set;}
    }
}
