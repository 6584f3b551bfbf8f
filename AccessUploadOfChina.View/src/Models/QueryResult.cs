/*
 * One page of a paged query: the totals, the page position and size, and the rows of that page.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 分页查询结果, PageIndex 从 1 开始
    /// </summary>
    internal class QueryResult<T>
    {
        public int Total { get; set; }
        public int PageIndex { get; set; }
        public int PageSize { get; set; }
        public int PageTotal { get; set; }
        /// <summary>
        /// Starts as an empty list, so a result with no rows reads as empty instead of null.
        /// </summary>
        public List<T> Data { get; set; } = new List<T>();
    }
}
