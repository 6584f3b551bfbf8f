/*
 * Extra per-person fields matched to Personnel by PersonnelID; unlike the other models it declares
 * no key or ignore attributes.
 */
namespace AccessUploadOfChina.Model
{
    public class PersonnelExtend2
    {
        public int PersonnelID { get; set; }
        public string CarNumber { get; set; }
        public string KinsfolkName { get; set; }
        public string KinsfolkTel { get; set; }
        public string Kinsfolk { get; set; }
        public string DefineFields { get; set; }
    }
}
