/*
 * Holds user account data passed between the data and business layers. UserDAL packs the three
 * permission levels into a stored digit string and reads them back from it.
 */
namespace VisitorManagement.Model
{
    public class User
    {
        public int AutoID { get; set; }
        public string UserID { get; set; }
        public string UserPsw { get; set; }
        public string PswQst { get; set; }
        public string PswAsw { get; set; }

        /// <summary>
        /// 权限
        /// 权限查看：0：只读，1：读写
        /// </summary>
        public int SettingPms { get; set; }
        /// <summary>
        /// 权限查看：0：只读，1：读写
        /// </summary>
        public int TeamPms { get; set; }

        /// <summary>
        /// 权限查看：0：只读，1：读写
        /// </summary>
        public int OperatorPms { get; set; }         


        //为了显示在combox
        public override string ToString()
        {
            // Returns the login name so a list control shows it.
            return this.UserID;
        }
    }
}
