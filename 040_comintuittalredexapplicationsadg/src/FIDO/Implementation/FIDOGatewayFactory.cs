namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using com.intuit.talredex.applications.adg.RESTGateway.FIDO.Interface;

    /// <summary>
    /// All factory instances share one gateway, created without a lock, so concurrent first calls
    /// may each construct one.
    /// </summary>
    public class FIDOGatewayFactory
    {
        private static IFIDOGateway instance;

        public IFIDOGateway GetGateway()
        {
            if (instance == null)
            {
                instance = new FIDOGateway();
            }

            return instance;
        }
    }
}
