/*
 * Wraps a single string value. The parameterless constructor leaves value null.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public class ValueLookUp
    {
        public string value { get; set; }
        
        public ValueLookUp()
        {
        }
        
        public ValueLookUp( string _val )
        {
            this.value = _val;
        }        
    }
}
