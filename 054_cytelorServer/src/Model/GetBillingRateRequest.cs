/*
 * Request carrying four integer ids: contact, project, work code and employee.
 */
namespace cytelor.Server.Model {
  public class GetBillingRateRequest {
    public int contact_id{ get; set; }
    public int project_id{ get; set;}
    public int work_code_id{ get; set;}
    public int employee_id{ get; set;}
  }
}
