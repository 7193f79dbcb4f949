/*
 * Holds per-company project flags: whether a project is required when the contact has one, and
 * whether a single existing project is filled in automatically.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Company;
using System.ComponentModel.DataAnnotations;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Company
{
    public class MyCompanyInfo2Model
    {
        public int CompanyId { get; set; }
        public bool RequireProjectIfExistForContact { get; set; }
        public bool AutoPopulateProjectIfOnlyOneExist { get; set; }
    }
}
