namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    using com.intuit.talredex.applications.adg.RESTGateway.FIDO.Interface;

    /// <summary>
    /// Each thread gets its own gateway, shared by all factory instances on that thread.
    /// </summary>
    public class FIDOGatewayFactory
    {
        [System.ThreadStatic]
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
