/*
 * Role attached to a company, carrying only its name.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain
{
    [ExcludeNull]
    public class Role
    {
        public string name { get; set; }
    }
}
