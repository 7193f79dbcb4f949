/*
 * Holds the base URL, application id and timeout for the validation service. The constructor
 * requires a non-empty URL and id.
 */
using System;
 using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Interface;

 namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Implementation
 {
     public class VDSConfiguration : IVDSConfiguration
     {
         public VDSConfiguration(string baseUrl, string appId)
         {
             if (string.IsNullOrEmpty(baseUrl))
             {
                 throw new ArgumentException("baseUrl can not be empty or null.");
             }
             if (string.IsNullOrEmpty(appId))
             {
                 throw new ArgumentException("appId can not be empty or null.");
             }
             BaseUrl = baseUrl;
             AppId = appId;
             // MinValue is the sentinel that leaves HttpClient's default timeout unchanged.
             Timeout = TimeSpan.MinValue;
         }

         /// <summary>
         /// These setters are public, so values assigned later are not checked for emptiness.
         /// </summary>
         public string BaseUrl { get; set; }
         public string AppId { get; set; }
         public TimeSpan Timeout { get; set; }
     }
 }
