using MdsChinaInfo = AccessUploadOfChina.Model.ChinaInfo;

namespace AccessUploadOfChina.Service
{
    /// <summary>
    /// Service over the platform key/value settings.
    /// </summary>
    public class ChinaInfo
    {
        private Repository.ChinaInfo siDal;
        public ChinaInfo()
        {
            siDal = new Repository.ChinaInfo();
        }
        /// <summary>
        /// 获得配置信息
        /// </summary>
        /// <param name="key"></param>
        /// <returns>没有值返回null</returns>
        public MdsChinaInfo Get(string key)
        {
            return siDal.Get(key);
        }
        /// <summary>
        /// 设置天联配置文件
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        /// <returns>true添加，</returns>
        public bool Set(string key, string value)
        {
            // The return shows only whether the add succeeded; an existing key is not updated
            // here, so use ServiceHelper.SaveChinaInfo to insert or modify.
            return Set(new MdsChinaInfo()
            {
                ChinaKey = key,
                ChinaValue = value
            });
        }
        /// <summary>
        /// 添加
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public bool Set(MdsChinaInfo value)
        {
            // Success means the repository's Add returned the same key string. Any other type or
            // value, including null, gives false.
            return siDal.Add(value) as string == value.ChinaKey;
        }
        /// <summary>
        /// 更改
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public bool Modify(MdsChinaInfo value)
        {
            return siDal.Modify(value) > 0;
        }
    }
}
