/*
 * Notification type string, with a generic subclass that adds typed options.
 */
namespace cytelor.Server.Model {
  public class NotificationResource {
    public string type { get;set;}
  }

  public class NotificationResource<T> : NotificationResource {
    public T options { get;set;}
  }
}
