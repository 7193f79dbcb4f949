/*
 * Holds a company id and a flag saying whether a project is required for that company.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Company;
using System.ComponentModel.DataAnnotations;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Company
{
    public class MyCompanyInfo1Model
    {
        public int CompanyId { get; set; }
        public bool RequireProject { get; set; }
    }
}
