using System;
using System.Collections.Specialized;
using System.IO;
using System.Net;
using com.intuit.talredex.applications.adg.ADGCore.Exceptions;
using com.intuit.talredex.applications.adg.ADGCore.Implementation;
using com.intuit.talredex.applications.adg.Authentication.Implementation;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using com.intuit.talredex.applications.adg.OIIGateway.Interface;
using Spring.Context.Support;
using Spring.Http;
using Spring.Http.Client;
using Spring.Objects.Factory;
using Xunit;
using OIIUser = com.intuit.talredex.applications.adg.OIIGateway.OIIDomain.OIIUser;

namespace Gateways.Tests
{
    /// <summary>036: start-up, the gzip message converters and the exception policy.</summary>
    [Collection("stand-ins")]
    public class GatewayCoreTests
    {
        private readonly StandIns standIns;

        public GatewayCoreTests(StandIns standIns)
        {
            this.standIns = standIns;
        }

        [Fact]
        public void StartUpLoadsTheOverrideConfigIntoTheSpringContextWithLogging()
        {
            IOIIGateway gateway = standIns.Gateway;

            Assert.Equal("Log4NetLoggerFactoryAdapter", Common.Logging.LogManager.Adapter.GetType().Name);
            Assert.Equal("Spring.ADG", ContextRegistry.GetContext("Spring.ADG").Name);
            Assert.Equal(standIns.Url + "/oii/v1/", gateway.GatewayRestTemplate.BaseAddress.ToString());
            Assert.NotEqual(typeof(com.intuit.talredex.applications.adg.OIIGateway.Implementation.OIIGateway), gateway.GetType());
        }

        private class Message : IHttpOutputMessage, IHttpInputMessage
        {
            public readonly MemoryStream Stream = new MemoryStream();
            public HttpHeaders Headers { get; } = new HttpHeaders();
            public Action<Stream> Body { get; set; }
            Stream IHttpInputMessage.Body => Stream;
        }

        [Fact]
        public void XmlConverterCompressesFromTheThresholdAndReadsGzipBack()
        {
            var converter = new GZipDataContractHttpMessageConverter();
            var big = new Message();
            converter.Write(OIIDomainFactory.CreateUser("big", "x", new string('a', 1500), "b"), null, big);
            big.Body(big.Stream);
            Assert.Equal("gzip", big.Headers["Content-Encoding"]);
            Assert.True(big.Stream.Length < 1024);
            Assert.Equal(1500, converter.Read<OIIUser>(big).FullNames[0].FirstName.Length);

            var small = new Message();
            converter.Write(OIIDomainFactory.CreateEmail("small@example.com", true), null, small);
            small.Body(small.Stream);
            Assert.Null(small.Headers["Content-Encoding"]);
            Assert.Equal("small@example.com", converter.Read<OIIEmail>(small).Address);
        }

        private class NetworkBody : MemoryStream
        {
            public NetworkBody(byte[] bytes) : base(bytes) { }
            public override bool CanSeek => false;
            public override long Position { get => base.Position; set => throw new NotSupportedException(); }
        }

        private class Response : IHttpInputMessage
        {
            public HttpHeaders Headers { get; } = new HttpHeaders();
            public Stream Body { get; set; }
        }

        [Fact]
        public void XmlConverterReadsPlainAndGzipAnswersFromANetworkStream()
        {
            var converter = new GZipDataContractHttpMessageConverter();
            var sent = new Message();
            converter.Write(OIIDomainFactory.CreateEmail("plain@example.com", true), null, sent);
            sent.Body(sent.Stream);
            Assert.Equal("plain@example.com", converter.Read<OIIEmail>(new Response { Body = new NetworkBody(sent.Stream.ToArray()) }).Address);

            var zipped = new Response { Body = new NetworkBody(Utilities.Compress(sent.Stream.ToArray())) };
            zipped.Headers["Content-Encoding"] = "gzip";
            Assert.Equal("plain@example.com", converter.Read<OIIEmail>(zipped).Address);
        }

        [Fact]
        public void FormConverterCompressesLargeFormsOfWebRequests()
        {
            var request = new WebClientHttpRequest((HttpWebRequest)WebRequest.Create(standIns.Url), HttpMethod.POST);
            new GZipFormHttpMessageConverter().Write(new NameValueCollection { { "note", new string('n', 2000) } }, MediaType.APPLICATION_FORM_URLENCODED, request);
            var body = new MemoryStream();
            request.Body(body);

            Assert.Equal("gzip", request.Headers["Content-Encoding"]);
            Assert.Equal("note=" + new string('n', 2000), System.Text.Encoding.UTF8.GetString(Utilities.Decompress(body.ToArray())));
        }

        [Fact]
        public void GatewayCallsRefuseWithoutSignInAndPassServiceErrorsOn()
        {
            IOIIGateway gateway = standIns.Gateway;
            gateway.Logout();
            Assert.Throws<ADGSecurityException>(() => gateway.GetAuthenticatedUser());

            string name = "dup" + Guid.NewGuid().ToString("N").Substring(0, 8);
            gateway.CreateNewUser(OIIDomainFactory.CreateUser(name, "Pw-1"));
            var error = Assert.Throws<OIIException>(() => gateway.CreateNewUser(OIIDomainFactory.CreateUser(name, "Pw-2")));
            Assert.Equal(HttpStatusCode.Conflict, error.HttpStatusCode);
            Assert.Equal("USERNAME_TAKEN", error.Error.ResponseCode);
        }

        [Fact]
        public void PolicyWrapsByKindAndMasksPasswords()
        {
            Assert.NotNull(standIns.Gateway);
            var policy = new ExceptionHandlingPolicy();
            var method = typeof(IOIIGateway).GetMethod("ForgotPassword", new[] { typeof(string), typeof(string), typeof(string), typeof(string), typeof(string) });
            object[] args = { "ada", "Secret-9", "q", "a", "EMAIL" };

            Assert.IsType<ADGCommunicationException>(Assert.ThrowsAny<ADGException>(() => policy.HandleException(method, args, null, new WebException("refused"))));
            Assert.IsType<ADGGatewayConfigurationException>(Assert.ThrowsAny<ADGException>(() => policy.HandleException(method, args, null, new NoSuchObjectDefinitionException("x"))));
            Assert.IsType<ADGException>(Assert.ThrowsAny<ADGException>(() => policy.HandleException(method, args, null, new InvalidOperationException())));

            string log;
            using (var file = new FileStream(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adg.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                log = new StreamReader(file).ReadToEnd();
            Assert.Contains("Arguments: ada **** q a EMAIL", log);
            Assert.DoesNotContain("Secret-9", log);
        }
    }
}
