namespace com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Domain
{

}
