/*
 * Declares a factory whose single method, GetGateway, returns an IGateway.
 */
namespace com.intuit.talredex.applications.adg.ADGCore.Interface
{
    public interface IGatewayFactory
    {
        IGateway GetGateway();
        
 
      
    }
}
