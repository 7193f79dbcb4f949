// Stand-in for the APX payment service's Pay Now links, which 048 OTAPI.Module asks (through LinqLayer's APXPayNow,
// at the company's APX address tblMyCompanyInfo2.fldAPXURL) whether an invoice's link has been paid. A payment
// stand-in answers unpaid: a link is paid only once a test's own call has recorded a payment on it.
//   GET  /apx/paynow/{token}/status     {"Status":"Paid"|"Unpaid","Item":[payments]}
//   GET  /apx/paynow/{token}/history    {"Item":[payments]}
//   POST /apx/paynow/{token}/payments   {"Amount":n,"TransactionId":"..."}: records a payment made now (the test's call)
// A payment: {"Amount":n,"PaymentDate":"yyyy-MM-ddTHH:mm:ss","TransactionId":"..."}.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace WebServices
{
    public class ApxPayNowStandIn : RestStandIn
    {
        public override string Prefix { get { return "/apx/"; } }

        protected override string Name { get { return "apx"; } }

        protected override void Serve(RestCall call)
        {
            string[] p;
            if ((p = Match(call, "GET", "paynow/*/status")) != null)
            {
                var payments = Payments(call, p[0]);
                call.Reply(200, Json.Object(Json.Str("Status", payments.Any() ? "Paid" : "Unpaid"), Json.Array("Item", payments)));
            }
            else if ((p = Match(call, "GET", "paynow/*/history")) != null)
                call.Reply(200, Json.Object(Json.Array("Item", Payments(call, p[0]))));
            else if ((p = Match(call, "POST", "paynow/*/payments")) != null)
                Pay(call, p[0]);
            else
                NotFound(call);
        }

        private static IEnumerable<XElement> Payments(RestCall call, string token)
        {
            return Json.Items(call.Load("links", token), "Item").ToList();
        }

        private void Pay(RestCall call, string token)
        {
            string amount = Json.Get(call.Json, "Amount");
            if (amount == null)
            {
                Error(call, 400, "INVALID_INPUT", "Amount is required");
                return;
            }
            var payment = Json.Object(Json.Num("Amount", amount), Json.Str("PaymentDate", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")),
                Json.Str("TransactionId", Json.Get(call.Json, "TransactionId") ?? Guid.NewGuid().ToString("N")));
            call.Save("links", token, Json.Object(Json.Array("Item", Payments(call, token).Concat(new[] { payment }))));
            call.Reply(201, payment);
        }
    }
}
