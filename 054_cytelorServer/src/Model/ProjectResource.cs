/*
 * Project summary with a completion flag, an owning contact id and time-card display text.
 */
namespace cytelor.Server.Model {
  public class ProjectResource {
    public int id{ get; set; }
    public bool completed{ get; set;}
    public int contact_id{ get; set;}
    public string display_as_for_time_card{ get; set;}
  }
}
