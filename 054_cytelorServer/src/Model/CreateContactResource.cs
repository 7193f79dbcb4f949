/*
 * Fields for creating a contact, with company, names, email, work phone and spouse names as
 * strings and integer entity and contact type ids.
 */
namespace cytelor.Server.Model {
  public class CreateContactResource {
    public string company_name { get;set;}
    public string email_address{ get;set;}
    public string first_name{ get;set;}
    public string last_name{ get;set;}
    public string work_phone{ get;set;}
    public string spouse_firstName{ get;set;}
    public string spouse_lastName{ get;set; }
    public int entity_type_id{ get;set; }
    public int contact_type_id{ get;set; }
  }
}
