/*
 * One time-card entry with date, contact, work code and project ids, start and end as long, actual
 * and billable hours, a billable flag and rate, a mileage amount and notes.
 */
namespace cytelor.Server.Model {
  public class TimeCardResource {
    public int id{ get;set;}
    public int date{ get;set;}
    public int contact_id{ get;set;}
    public int work_code_id{ get;set;}
    public int project_id{ get;set;}
    public long start{ get;set;}
    public long end{ get;set;}
    public double hours{ get;set; }
    public double billable_hours{ get;set;}
    public bool is_billable{ get;set; }
    public double billable_rate{ get;set; }
    public double expense_mileage_amount{ get;set; }
    public string notes{ get;set;}
  }

}
