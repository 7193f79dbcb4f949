namespace AlroLor.Module.Exchange_Web_Service
{
    /// <summary>
    /// The Exchange authentication status of an employee, as it is stored (tblEmployee.fldExchangeAuthStatus) and
    /// sent to the clients.
    /// </summary>
    public enum ConnectTest
    {
        NotTested = 2,
        NoCredentials = 3,
        ConnectSucceed = 4,
        ServerNotReached = 5,
        AuthenticationFailed = 6,
        OAuthTokenExpired = 7,
        CredentialsNotAssembled = 8
    }
}
