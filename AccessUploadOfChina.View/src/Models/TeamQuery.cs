/*
 * Holds one page of team rows with its index, size and total count; Rows starts as an empty list
 * rather than null.
 */
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// Team.Query 返回的分页数据
    /// </summary>
    class TeamQuery
    {
        public int PageIndex { get; set; }
        public int PageSize { get; set; }
        public int TotalCount { get; set; }
        public List<TeamInfo> Rows { get; set; } = new List<TeamInfo>();
    }
}
