/*
 * Plain pair of integers, start and duration, describing one blocked-out span.
 */
namespace cytelor.Server.Model {
  public class BlockoutResource {
    public int start { get;set;}
    public int duration { get;set;}
  }
}
