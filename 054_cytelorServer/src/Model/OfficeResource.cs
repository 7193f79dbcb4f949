/*
 * Office record with id, company name, name, and label strings custom1_label through
 * custom5_label.
 */
namespace cytelor.Server.Model {
  public class OfficeResource{
    public int id{ get; set; }
    public string company_name{ get; set;}
    public string custom1_label { get;set;}
    public string custom2_label { get;set;}
    public string custom3_label { get;set;}
    public string custom4_label { get;set;}
    public string custom5_label { get;set;}
    public string name { get;set;}
  }
}
