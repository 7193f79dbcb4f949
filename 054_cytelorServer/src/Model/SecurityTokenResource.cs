/*
 * Access token string with its integer lifetime held in expires_in.
 */
namespace cytelor.Server.Model {
  public class SecurityTokenResource{
    public string access_token { get;set;}
    public int expires_in{ get;set;}
  }
}
