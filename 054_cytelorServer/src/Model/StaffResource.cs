/*
 * Staff member with an id, a name, ten timecard_summary_list_show flags, one per summary list item
 * from account number through notes, and three role flags.
 */
namespace cytelor.Server.Model {
  public class StaffResource {
    public int id{ get;set; }
    public string name{ get;set;}
    public bool timecard_summary_list_show_acct_number{ get;set;}
    public bool timecard_summary_list_show_date{ get;set;}
    public bool timecard_summary_list_show_project{ get;set;}
    public bool timecard_summary_list_show_status{ get;set;}
    public bool timecard_summary_list_show_work_code{ get;set;}
    public bool timecard_summary_list_show_work_code_description{ get;set;}
    public bool timecard_summary_list_show_start_end_times{ get;set;}
    public bool timecard_summary_list_show_billable_time{ get;set;}
    public bool timecard_summary_list_show_rate{ get;set;}
    public bool timecard_summary_list_show_notes{ get;set;}
    /// <summary>
    /// The role flags are independent booleans, so a staff member can hold any combination of them,
    /// including none.
    /// </summary>
    public bool is_admin{ get;set;}
    public bool is_time_keeper{ get;set;}
    public bool is_billing_manager{ get;set;}
  }
}
