// Stand-in for the Azure Key Vault secrets client (Azure.Security.KeyVault.Secrets), the client secret credential
// (Azure.Identity) and the Azure.Core types they use, as far as 043 calls them: GetSecret(name).Value.Value.
// The credential is not traded for a token at a sign-in service: the client id and tenant go to the vault as the
// caller, and the vault answers GET <vault>/secrets/<name> with {"value": ...}, or 404 when there is no such secret.
using System;
using System.IO;
using System.Net;
using System.Threading;
using Azure.Core;
using Newtonsoft.Json.Linq;

namespace Azure.Core
{
    public abstract class TokenCredential
    {
        /// <summary>What the vault is told about the caller.</summary>
        internal abstract string Caller { get; }
    }
}

namespace Azure
{
    public class Response<T>
    {
        internal Response(T value, int status)
        {
            Value = value;
            Status = status;
        }

        public T Value { get; }
        public int Status { get; }
    }

    public class RequestFailedException : Exception
    {
        public RequestFailedException(int status, string message) : base(message)
        {
            Status = status;
        }

        public int Status { get; }
    }
}

namespace Azure.Identity
{
    public class ClientSecretCredential : TokenCredential
    {
        private readonly string tenantId;
        private readonly string clientId;

        public ClientSecretCredential(string tenantId, string clientId, string clientSecret)
        {
            if (string.IsNullOrEmpty(tenantId) || string.IsNullOrEmpty(clientId) || string.IsNullOrEmpty(clientSecret))
                throw new ArgumentException("The tenant, client id and client secret must all be given.");
            this.tenantId = tenantId;
            this.clientId = clientId;
        }

        internal override string Caller => tenantId + "/" + clientId;
    }
}

namespace Azure.Security.KeyVault.Secrets
{
    public class KeyVaultSecret
    {
        public KeyVaultSecret(string name, string value)
        {
            Name = name;
            Value = value;
        }

        public string Name { get; }
        public string Value { get; }
    }

    public class SecretClient
    {
        private readonly Uri vaultUri;
        private readonly TokenCredential credential;

        public SecretClient(Uri vaultUri, TokenCredential credential)
        {
            this.vaultUri = vaultUri;
            this.credential = credential;
        }

        public Uri VaultUri => vaultUri;

        /// <summary>The secret's current value; throws RequestFailedException (404) when it isn't there.</summary>
        public virtual Response<KeyVaultSecret> GetSecret(string name, string version = null, CancellationToken cancellationToken = default(CancellationToken))
        {
            var request = (HttpWebRequest)WebRequest.Create(vaultUri.AbsoluteUri.TrimEnd('/') + "/secrets/" + Uri.EscapeDataString(name) + (version == null ? "" : "/" + version) + "?api-version=7.4");
            request.Headers[HttpRequestHeader.Authorization] = "Bearer " + credential.Caller;
            try
            {
                using (var response = (HttpWebResponse)request.GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream()))
                    return new Response<KeyVaultSecret>(new KeyVaultSecret(name, (string)JObject.Parse(reader.ReadToEnd())["value"]), (int)response.StatusCode);
            }
            catch (WebException ex) when (ex.Response is HttpWebResponse failed)
            {
                using (var reader = new StreamReader(failed.GetResponseStream()))
                    throw new RequestFailedException((int)failed.StatusCode, "Key Vault answered " + (int)failed.StatusCode + ": " + reader.ReadToEnd());
            }
        }
    }
}
