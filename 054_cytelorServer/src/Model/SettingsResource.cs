/*
 * Time-card settings: whether completed projects show, an entry restriction flag with its day
 * count, and actual and billable rounding values.
 */
namespace cytelor.Server.Model {
  public class SettingsResource {
    public bool time_card_show_completed_projects{ get;set;}
    public bool time_card_restrict_entry{ get;set;}
    public int time_card_restrict_entry_days{ get;set;}
    public int time_card_actual_rounding{ get;set;}
    public int time_card_billable_rounding{ get;set;}
  }
}
