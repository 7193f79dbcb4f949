/*
 * Declares how VDS gateways are obtained: first build a configuration from a base URL and an app
 * id, then pass it to the factory to get an IVDSGateway.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Interface
{

  public interface IVDSConfiguration
  {
    string BaseUrl { get; set; }
    string AppId { get; set; }
    TimeSpan Timeout { get; set; }
  }

  public interface IVDSFactory
  {
    /// <summary>
    /// Get Instance of VDSGateway .
    /// </summary>
    /// <param name="valiConfiguration"></param>
    /// <returns></returns>
    IVDSGateway GetNewVDSGateway(IVDSConfiguration valiConfiguration);
    IVDSConfiguration GetNewVDSConfiguration(string baseUrl, string appId);
    }
}
