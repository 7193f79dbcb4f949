/*
 * Employee fields added on top of GenericPersonDTO; the birth, hire and release dates are kept as
 * strings, so this type does no date parsing.
 */
namespace QuickBooksOnline.DTO
{
    public class EmployeeDTO : GenericPersonDTO
    {
        public bool Organization { get; set; }
        public string Title { get; set; }
        public string EmployeeNumber { get; set; }
        public string SSN { get; set; }
        public bool BillableTime { get; set; }
        public double BillRate { get; set; }
        public string BirthDate { get; set; }
        public string Gender { get; set; }
        public string HiredDate { get; set; }
        public string ReleasedDate { get; set; }
    }
}
