/*
 * Short contact summary with id, account number, company name, current flag and office id.
 */
namespace cytelor.Server.Model {
  public class LightContactResource{
    public  int id { get;set;}
    public  string account_number{ get;set;}
    public string company_name{ get;set;}
    public bool is_current{ get;set;}
    public int office_id { get;set;}
  }
}
