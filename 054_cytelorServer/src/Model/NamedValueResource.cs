/*
 * Minimal pair of an integer id and a name.
 */
namespace cytelor.Server.Model {
  public class NamedValueResource {
    public int id{ get;set;}
    public string name { get;set;}
  }
}
