using System;

namespace AccessUploadOfChina.View.Models.Attributes
{
    /// <summary>
    /// 忽略属性，不参与序列化
    /// </summary>
    class IgnoreAttribute:Attribute
    {
    }
}
