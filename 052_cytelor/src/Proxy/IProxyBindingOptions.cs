using cytelor.Data;
using LinqLayer;

namespace cytelor.Proxy
{
    /// <summary>
    /// One binding per entity-to-interface pair; each binding connects a LINQ entity type to its
    /// interface.
    /// </summary>
    public interface IProxyBindingOptions
    {
        /// <summary>
        /// Binds the TimeCard data model.
        /// </summary>
        IProxyBinding<TimeCard, ITimeCard> TimeCard { get; }

        /// <summary>
        /// Binds the Contact data model.
        /// </summary>
        IProxyBinding<Contact, IContact> Contact { get; }

        /// <summary>
        /// Binds the ContactUpdate data model (the queue).
        /// </summary>
        IProxyBinding<LinqLayer.ContactUpdate, IContactQueue> ContactQueue { get; }

        /// <summary>
        /// Binds the State data model.
        /// </summary>
        IProxyBinding<State, IState> State { get; }

        /// <summary>
        /// Binds the Project data model.
        /// </summary>
        IProxyBinding<Project, IProject> Project { get; }

        /// <summary>
        /// Binds the Employee data model.
        /// </summary>
        IProxyBinding<Employee, IEmployee> Employee { get; }

        /// <summary>
        /// Binds the Notification Setting data model.
        /// </summary>
        IProxyBinding<NotificationSetting, INotificationSetting> NotificationSetting { get; }

        /// <summary>
        /// Binds the Schedule Event data model.
        /// </summary>
        IProxyBinding<Schedule, ISchedule> Schedule { get; }

		/// <summary>
		/// Invoice entity bound to IInvoice.
		/// </summary>
		IProxyBinding<Invoice, IInvoice> Invoice { get; }

        /// <summary>
        /// Named Payment, but binds PaymentInvoice to IPaymentInvoice.
        /// </summary>
        IProxyBinding<PaymentInvoice, IPaymentInvoice> Payment { get; }

        /// <summary>
        /// Named CreateQueue; binds the ContactCreate entity to IContactCreate.
        /// </summary>
        IProxyBinding<ContactCreate, IContactCreate> CreateQueue { get; }

        /// <summary>
        /// Binds APXPaymentInfo, whose type name differs from IAPXPaymentMethod.
        /// </summary>
        IProxyBinding<APXPaymentInfo, IAPXPaymentMethod> APXPaymentMethod { get; }
    }
}
