/*
 * Consumes brokered messages about payment methods, payer ids and a portal toggle, and writes each
 * change to the database. Handle picks a handler by the message label. Each handler parses the
 * JSON body, opens its own unit of work and saves before returning. For a created payment method,
 * Load first fetches the full record over HTTP by the id in the body and maps it, and OnCreated
 * then copies it into a new row. A message is completed only when its label matched and its
 * handler returned without throwing.
 */
using System;
using Common.Logging;
using Newtonsoft.Json.Linq;
using cytelor.Http;
using cytelor.Server.Network;
using cytelor.Data;
using LinqToQuerystring;
using LinqLayer;

namespace cytelor.Server.Messaging
{
  public class APXQueueHandler : IBrokeredMessageHandler
  {
    #region private members
    readonly IHttpClient http;
    readonly IAppointmentNotifications notify;
    readonly IDbService db;
    readonly INetworkService net;
    readonly cytelor.ObjectMapping.IMappingService mapper;
    readonly IDbCache cache;
    readonly ILog logger;
    readonly cytelor.Business.IContactHandler contactHandler;

    #endregion

    public APXQueueHandler(IHttpClient http, IAppointmentNotifications notify, IDbService db, INetworkService net, cytelor.ObjectMapping.IMappingService mapper, IDbCache cache, ILoggerFactoryAdapter loggerFactory, cytelor.Business.IContactHandler contactHandler)
    {
      this.http = http;
      this.notify = notify;
      this.db = db;
      this.net = net;
      this.mapper = mapper;
      this.cache = cache;
      logger = loggerFactory.GetLogger(GetType());
      this.contactHandler = contactHandler;
    }

    /// <summary>
    /// Unknown labels return false and leave the message uncompleted. The four known labels return
    /// true after the message is completed.
    /// </summary>
    public bool Handle(BrokeredWrapper wrapper)
    {
      switch (wrapper.Message.Label) {
        case "/apx_payment_method/created":
          OnCreated(Load(wrapper));
          break;
        case "/apx_payment_method/deleted":
          OnDeleted(wrapper);
          break;
        case "/apx_user_id/created":
          OnIDCreated(wrapper);
          break;
        case "/apx_toggle":
          OnAPXPortalToggle(wrapper);
          break;
        default:
          return false;
      }

      wrapper.Message.Complete();

      return true;
    }

    /// <summary>
    /// The body carries only the numeric id, so the full payment method comes from a GET request
    /// built from that id and is then mapped to the business type.
    /// </summary>
    cytelor.Business.APXPaymentMethodObject Load(BrokeredWrapper wrapper)
    {
      dynamic portalObject = JObject.Parse(wrapper.Body);

      return mapper.Map<cytelor.Business.APXPaymentMethodObject>(
          http.Get(new PortalService.ServiceModel.GetAPXPaymentMethodRequest {
            id = (int)portalObject.id }));
    }

    void OnCreated(cytelor.Business.APXPaymentMethodObject request)
    {
      using (var scope = this.db.BeginWork()) {
        var newMethod = scope.CreateAPXPaymentMethod();
        newMethod.PaymentMethodID = request.PaymentMethodId;
        newMethod.PaymentType = request.PaymentType;
        newMethod.FourDigitNum = request.FourDigitNum;
        newMethod.ExpirationDate = request.ExpirationDate;
        newMethod.AccountName = request.AccountName;
        // PortalID keeps the portal-side id, and OnDeleted later overwrites it.
        newMethod.PortalID = request.Id;
        newMethod.PayerID = request.PayerId;
        scope.SaveChanges();
      }
    }

    void OnDeleted(BrokeredWrapper wrapper)
    {
      dynamic apiObject = JObject.Parse(wrapper.Body);
      // The delete message identifies the row by a Guid, unlike the created message, which carries
      // an integer id.
      var guid = (Guid)apiObject.id;

      using (var scope = this.db.BeginWork()) {
        var found = scope.GetAPXPaymentMethod(guid);
        if (found == null)
          return;

        // The row is kept and only marked with PortalID -1. A Guid with no row returns without
        // saving.
        found.PortalID = -1;
        scope.SaveChanges();
      }
    }

    void OnIDCreated(BrokeredWrapper wrapper )
    {
      dynamic AssistantObject = JObject.Parse(wrapper.Body);
      var payerId = AssistantObject.payer_id;
      var userId = (int)AssistantObject.user_id;

      using (var scope = this.db.BeginWork()) {
        // A contact that is not found gives null here, and the event is then a no-op.
        var contact = scope.GetContactByPortalID(userId);
        if (contact == null)
          return;
        contact.APXPayerID  = (string)payerId;
        scope.SaveChanges();
      }
    }

    void OnAPXPortalToggle(BrokeredWrapper wrapper)
    {
      dynamic AssistantObject = JObject.Parse(wrapper.Body);
      var APXToggle = AssistantObject.apx_enabled;
      using (var scope = this.db.BeginWork())
      {
        var myCompany = scope.GetMyCompany(0);
        // The flag is set on MyCompany2 of the record that GetMyCompany returns for 0.
        myCompany.MyCompany2.APXPortalEnabled = (bool)APXToggle;
        scope.SaveChanges();
      }
    }

  }
}
