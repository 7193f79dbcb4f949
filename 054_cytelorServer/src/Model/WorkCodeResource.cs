/*
 * Internal work code with an id, a name, a number string, a pto flag and a long description.
 */
namespace cytelor.Server.Model {
  class WorkCodeResource {
    public int id{ get; set; }
    public string name{ get; set; }
    public string number{ get; set;}
    public bool pto{ get;set; }
    public string long_description{ get;set; }
  }
}
