/*
 * Pairs a project code with a list of ContractList items to register together; the list starts as
 * null.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace AccessUploadOfChina.View.Models
{
    /// <summary>
    /// 添加人员实名制合同登记
    /// </summary>
    class WorkerContractAdd
    {
        public string ProjectCode
        {
            get;
            set;
        }
        public List<ContractList> ContractList
        {
            get;
            set;
        }
      
    }
}
