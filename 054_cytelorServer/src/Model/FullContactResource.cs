/*
 * Flat data carrier for a complete contact record. Address, phone, web, tax and custom fields are
 * strings, and lookups such as profession, industry, product lines, contact type, office and tax
 * region are integer ids.
 */
namespace cytelor.Server.Model
{
  public class FullContactResource {
    public int id { get;set;}
    public string company_name { get;set;}
    public string print_as { get;set;}
    public string address_line1 { get;set;}
    public string address_line2 { get;set;}
    public string address_line3 { get;set;}
    public string city { get;set;}
    public string state { get;set;}
    public string zip_code { get;set;}
    public string country { get;set;}
    public string salutation { get;set;}
    public string email { get;set;}
    public string website_url { get;set;}
    public string twitter_url { get;set;}
    public string facebook_url { get;set;}
    public string linked_in_url { get;set;}
    public string first_name { get;set;}
    public string last_name { get;set;}
    public string title { get;set;}
    public string work_phone { get;set;}
    public string home_phone { get;set;}
    public string fax_phone { get;set;}
    public string mobile_phone { get;set;}
    public string alt_phone { get;set;}
    public string international_phone { get;set;}
    /// <summary>
    /// The five generic string slots, custom1 to custom5, are given no meaning by this class.
    /// </summary>
    public string custom1 { get;set;}
    public string custom2 { get;set;}
    public string custom3 { get;set;}
    public string custom4 { get;set;}
    public string custom5 { get;set;}
    /// <summary>
    /// Each id here is an int, so one left unset reads 0 rather than null.
    /// </summary>
    public int profession_id { get;set;}
    /// <summary>
    /// The incorporation date and dob are held as int, not as a date type, while fiscal_year_end is
    /// a string; this class does not set how a date becomes an int.
    /// </summary>
    public int date_of_incorporation { get;set;}
    public string fiscal_year_end { get;set;}
    public string federal_employment_number { get;set;}
    public string state_id_number { get;set;}
    public int dob { get;set;}
    public string state_employment_number { get;set;}
    public string sales_tax_number { get;set;}
    public int industry_id { get;set;}
    public int product_line1_id { get;set;}
    public int product_line2_id { get;set;}
    public int product_line3_id { get;set;}
    public string customer_service_phone { get;set;}
    public string tech_support_phone { get;set;}
    public string misc_phone_description { get;set;}
    public string misc_phone { get;set;}
    public int contact_type_id { get;set; }
    public int office_id { get;set;}
    public int tax_region_id { get;set;}
    /// <summary>
    /// The payer id is a string, like the payer id that OnIDCreated casts to string.
    /// </summary>
    public string apx_payer_id { get;set;}
  }
}
