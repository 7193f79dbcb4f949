/*
 * One schedule entry with integer start and duration, a subject, a contact name and id, cancelled
 * and confirmed flags, and a request id.
 */
namespace cytelor.Server.Model {
  public class ScheduleResource {
    public int id{ get;set;}
    public int start{ get;set;}
    public int duration{ get;set;}
    public string subject{ get;set;}
    public string contact{ get;set;}
    public int contact_id{ get;set;}
    public bool cancelled{ get;set;}
    public bool confirmed{ get;set;}
    public int request_id{ get;set;}
  }
}
