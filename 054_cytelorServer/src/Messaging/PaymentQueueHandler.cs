/*
 * Handles /sync_portal_payment/ queue messages by fetching the full payment over HTTP and either
 * posting it as a payment or recording it as a conflict. Load reads only the id from the message
 * body and requests the payment. OnCreated copies the payment into the portal payment utility's
 * model, resolves the contact by user id and asks SetPaymentInfo for the conflict status. With no
 * conflict it creates the payment and refreshes billing views. Conflicts and a failed create go
 * through HandleError, which stores a conflict row and queues a billing-manager job that carries
 * the payment as JSON.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Common.Logging;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using cytelor.Business;
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using PortalService.ServiceModel;
using cytelor.Server.Network;
using LinqLayer;
using NodaTime;
using cytelor.Server.Messaging.WorkerQueue;

namespace cytelor.Server.Messaging
{
    public class PaymentQueueHandler : IBrokeredMessageHandler
    {
        private readonly IHttpClient http;
        private readonly IAppointmentNotifications notify;
        private readonly IDbService db;
        private readonly INetworkService net;
        private readonly IMappingService mapper;
        private readonly IDbCache cache;
        private readonly ILog logger;
        private readonly IContactHandler contactHandler;
        private readonly IInvoiceHandler invoiceHandler;
        private readonly IWorkerQueue workerQueue;

        public PaymentQueueHandler(IHttpClient http, IAppointmentNotifications notify, IDbService db, INetworkService net, 
            IMappingService mapper, IDbCache cache, ILoggerFactoryAdapter loggerFactory, IContactHandler contactHandler, IInvoiceHandler invoiceHandler
            , IWorkerQueue workerQueue)
        {
            this.http = http;
            this.notify = notify;
            this.db = db;
            this.net = net;
            this.mapper = mapper;
            this.cache = cache;
            logger = loggerFactory.GetLogger(GetType());
            this.contactHandler = contactHandler;
            this.invoiceHandler = invoiceHandler;
            this.workerQueue = workerQueue;
        }

        /// <summary>
        /// Only the payment sync label is handled; any other label returns false without completing
        /// the message. Exceptions from Load or OnCreated also leave the message uncompleted,
        /// because Complete runs after them.
        /// </summary>
        public bool Handle(BrokeredWrapper wrapper)
        {
            switch (wrapper.Message.Label)
            {
                case "/sync_portal_payment/":
                    {
                        OnCreated(Load(wrapper));
                        break;
                    }
                default:
                    {
                        return false;
                    }
            }
            wrapper.Message.Complete();
            return true;
        }

        private PaymentObject Load(BrokeredWrapper wrapper)
        {
            // Only the id field of the body is used; the rest of the payment comes from the GET
            // request.
            dynamic body = JObject.Parse(wrapper.Body);
            return mapper.Map<PaymentObject>(http.Get(new GetPaymentRequest(){id = body.id}));
        }

        /// <summary>
        /// Records a payment that could not be posted in two places: a PortalPaymentConflicts row
        /// keyed by the portal payment id, and a worker-queue job of type PortalPaymentConflict.
        /// </summary>
        private void HandleError(PaymentObject request)
        {
            // Create PortalPaymentConflicts record to log this error.
            PortalPaymentConflictsManager conflictMgr = new PortalPaymentConflictsManager();
            PortalPaymentConflicts ppc = conflictMgr.AddNew();
            ppc.PortalPaymentID = request.Id;
            conflictMgr.Save(ppc);

            // The job parameters hold the payment mapped to PortalPayment and serialized as JSON,
            // even though the property is named XMLParams.
            PortalPayment paymentObj = mapper.Map<PortalPayment>(request);
            string reqJSON = JsonConvert.SerializeObject(paymentObj);

            workerQueue.AddJob(new Job()
            {
                EstLeaseTime = 20,
                JobScope = JobScope.BillingManagerLevel,
                JobStatus = JobStatus.Issued,
                JobType = JobType.PortalPaymentConflict,
                XMLParams = reqJSON
            });
        }

        private void OnCreated(PaymentObject request)
        {
            PortalPaymentUtility.PortalPayment payment = new PortalPaymentUtility.PortalPayment();
            payment.Id = request.Id;
            payment.InvoiceId = request.InvoiceId;
            payment.Amount = request.Amount;
            payment.UserId = request.UserId;
            payment.Source = request.Source;
            // Info is carried over only for payments whose Source is exactly APX; for any other
            // source it keeps its default.
            if (request.Source == "APX")
            {
                payment.Info = request.Info;
            }
            // The creation time is converted to local time before the payment is handed to the
            // utility.
            payment.CreatedAt = request.CreatedAt.ToLocalTime();
            // Each application of the payment to an invoice is copied field by field into the
            // payment's Applications list.
            foreach (PaymentInvoiceResponse app in request.Applications)
            {
                PortalPaymentUtility.PaymentInvoiceResponse paymentInvoice = new PortalPaymentUtility.PaymentInvoiceResponse();

                paymentInvoice.Id = app.Id;
                paymentInvoice.Amount = app.Amount;
                paymentInvoice.InvoiceId = app.InvoiceId;
                paymentInvoice.PaymentId = app.PaymentId;
                payment.Applications.Add(paymentInvoice);
            }

            using (ContactManager cManager = new ContactManager(request.UserId, ContactManager.ID_Type.User))
            {
                // SetPaymentInfo receives a one-element list and the contact found for the
                // payment's user, so only its first result matters. A null result stops processing
                // with an exception.
                var paymentInfo = PortalPaymentUtility.SetPaymentInfo(new List<PortalPaymentUtility.PortalPayment>() { payment }, cManager.FirstOrDefault()).FirstOrDefault();

                if (paymentInfo == null)
                    throw new Exception(string.Format("PaymentInfo for portal payment [ID={0}] does not exist.", request.Id));

                if (paymentInfo.ConflictStatus.Equals(PortalPaymentUtility.PortalPaymentConflictType.NoConflict))
                {
                    int status = PortalPaymentUtility.CreateOTPayment(payment, paymentInfo.OTInvoicesLinkedToPortalPayment);
                    // A create status of -1 is routed to HandleError, but the billing refresh
                    // below runs in either case.
                    if (status == -1)
                    {
                        HandleError(request);
                    }
                    // Now Refresh billing payment and invoice info on client side.
                    net.Global.RefreshBillingPayments();
                    net.Global.RefreshInvoice(payment.InvoiceId);
                }
                else
                {
                    // Any conflict status other than NoConflict skips creating the payment and
                    // only records the conflict.
                    HandleError(request);
                }
            }
        }
    }
}
