// Stand-in for the return-download service (FENRIZAReturnDownload) that 040 asks for short
// access links to a return's PDF.
//   POST /fenriza/v1/documents/metadata  (ReturnDocument)  -> {documentUrl: a short link}
//   GET  /fenriza/d/{code}                                 redirects to the document until validTo
using System;
using System.Globalization;
using System.Xml.Linq;

namespace WebServices
{
    public class ReturnDownloadService : RestStandIn
    {
        public override string Prefix { get { return "/fenriza/"; } }

        protected override string Name { get { return "fenriza"; } }

        protected override void Serve(RestCall call)
        {
            string[] p;
            if (Match(call, "POST", "v1/documents/metadata") != null)
                CreateLink(call);
            else if ((p = Match(call, "GET", "d/*")) != null && call.Load("links", p[0]) != null)
                Open(call, call.Load("links", p[0]));
            else
                NotFound(call);
        }

        private void CreateLink(RestCall call)
        {
            if (!Authorized(call))
                return;
            XElement document = call.Json;
            if (Json.Get(document, "documentUrl") == null)
            {
                Error(call, 400, "INVALID_INPUT", "documentUrl is required");
                return;
            }
            string code = Guid.NewGuid().ToString("N").Substring(0, 10);
            call.Save("links", code, document);
            call.Reply(200, Json.Object(Json.Str("documentUrl", call.BaseUrl(Prefix) + "/d/" + code)));
        }

        private void Open(RestCall call, XElement document)
        {
            DateTime validTo;
            if (DateTime.TryParse(Json.Get(document, "validTo"), CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal, out validTo) && validTo < DateTime.UtcNow)
            {
                Error(call, 410, "EXPIRED", "The link has expired");
                return;
            }
            call.Context.Response.Redirect(Json.Get(document, "documentUrl"));
            call.Context.Response.Close();
        }
    }
}
