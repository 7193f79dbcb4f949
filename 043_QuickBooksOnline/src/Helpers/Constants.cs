/*
 * Supplies the QuickBooks Online settings that depend on whether the sandbox or the production
 * environment is in use. Environment and BaseUrl each read the QBOSandbox registry value on every
 * access: an empty or missing value selects production and any other value selects sandbox.
 * SetClientIDAndClientSecret has to run before ClientId or ClientSecret are read. It builds a Key
 * Vault client from decrypted app settings, fetches that environment's credentials and keeps them
 * encrypted in static fields, which the getters decrypt on each read.
 */
using Azure.Identity;
using Azure.Security.KeyVault.Secrets;
using LinqLayer;
using System;
using System.Configuration;

namespace QuickBooksOnline.Helpers
{
    public class Constants
    {
        private const string QBORegistryEnvironment = "QBOSandbox";
        public static string Environment
        {
            get
            {
                // The default of string.Empty means an absent registry key counts as production,
                // the same as a key that is present but blank.
                if (string.IsNullOrEmpty(RegistrySettings.GetRegistryValue<string>(QBORegistryEnvironment, string.Empty)))
                {
                    return production;
                }
                else
                {
                    return sandbox;
                }
            }
        }
        public static string BaseUrl
        {
            get
            {
                // This repeats the test in Environment, so the URL and the environment name agree
                // unless the registry changes between the two reads.
                if (string.IsNullOrEmpty(RegistrySettings.GetRegistryValue<string>(QBORegistryEnvironment, string.Empty)))
                {
                    return baseUrlProduction;
                }
                else
                {
                    return baseUrlSandbox;
                }
            }

        }
        public static void SetClientIDAndClientSecret()
        {      
            ClientSecretCredential clientSecretCredential = new ClientSecretCredential(Utility.DecryptString(ConfigurationManager.AppSettings["AzureTenantID"]), Utility.DecryptString(ConfigurationManager.AppSettings["KeyVaultClientID"]), Utility.DecryptString(ConfigurationManager.AppSettings["KeyVaultClientSecret"]));
            SecretClient secretClient = new SecretClient(new Uri(Utility.DecryptString(ConfigurationManager.AppSettings["KeyVaultURI"])), clientSecretCredential);

            //Environment 
            if(Constants.Environment == sandbox)
            {
                // The first Value is the secret taken from the Key Vault response, and the second
                // is its plain string. ClientId is assigned before ClientSecret is fetched, so if
                // the second fetch throws, ClientId has already been replaced.
                ClientId = Utility.EncryptString(secretClient.GetSecret("QBOSandboxClientID").Value.Value);
                ClientSecret = Utility.EncryptString(secretClient.GetSecret("QBOSandboxClientSecret").Value.Value);
            }
            else
            {
                ClientId = Utility.EncryptString(secretClient.GetSecret("QBOProdClientID").Value.Value);
                ClientSecret = Utility.EncryptString(secretClient.GetSecret("QBOProdClientSecret").Value.Value);
            }
        }

        public static string ClientId
        {
            // Only the encrypted form is stored, so every read pays for a decryption. Until
            // SetClientIDAndClientSecret has run, the backing field holds nothing.
            get { return Utility.DecryptString(_clientID); }
            private set { _clientID = value; }
        }
        private static string _clientID;

        public static string ClientSecret
        {
            get { return Utility.DecryptString(_clientSecret); }
            private set { _clientSecret = value; }
        }
        private static string _clientSecret;

        public const string LOG_FILE = "QBOLog.log";
        private const string production = "production";
        private const string sandbox = "sandbox";
        // The application settings QBOProductionBaseUrl and QBOSandboxBaseUrl point the service elsewhere.
        static string baseUrlProduction => ConfigurationManager.AppSettings["QBOProductionBaseUrl"] ?? "https://quickbooks.api.intuit.com/";
        /// <summary>
        /// Each fallback applies only when the matching app setting is missing, and the setting is
        /// looked up again on every read.
        /// </summary>
        static string baseUrlSandbox => ConfigurationManager.AppSettings["QBOSandboxBaseUrl"] ?? "https://sandbox-quickbooks.api.intuit.com/";
        public const string CALLBACK_URL = "https://www.callback.example";
        public const int TOKEN_EXPIRES_IN = 60;


    }
}
