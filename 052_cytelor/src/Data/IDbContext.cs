/*
 * Declares a disposable unit of work over the PelriNor LINQ data context. GetCount and Query run
 * caller-supplied delegates against a PelriNorDataContext. The repository methods hand back
 * wrapper interfaces such as IContact, IProject, ITimeCard and ISchedule instead of table rows.
 * Overloads that take a query delegate let the caller filter tables like tblContact or tblTimeCard
 * while the context maps the rows to wrappers. The Create and Delete methods work on those
 * wrappers, and SaveChanges, per its summary, writes pending changes to the database. Because it
 * extends IDisposable, callers should release it when their work is done.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LinqLayer;
using cytelor.Http;
using System.Collections;
using NodaTime;

namespace cytelor.Data
{
    public interface IDbContext : IDisposable
    {
        #region Execution
        #region Aggregate
        /// <summary>
        /// Run a query that aggregates a count of rows in the target table or view.
        /// </summary>
        int GetCount<T>(Func<PelriNorDataContext, IQueryable<T>> query);
        #endregion
        #region Query
        /// <summary>
        /// Run a query and return the resulting LINQ entity object.
        /// </summary>
        T Query<T>(Func<PelriNorDataContext, T> query);
        #endregion

        /// <summary>
        /// Save any changes to the database.
        /// </summary>
        void SaveChanges();
        #endregion
        #region Repository
        #region Contact Methods
        IContact GetContact(int id);
        IContact GetContactByPortalID(int portalID);

        /// <summary>
        /// Returns IContactCreate rather than IContact, so a new contact has its own shape, which
        /// IProxyBindingOptions binds separately as CreateQueue.
        /// </summary>
        IContactCreate CreateNewContact();

            /// <summary>
            /// Fetches one queued update by integer id. The overload below instead takes a query
            /// over tblContactUpdateQueue rows and returns every match.
            /// </summary>
            IContactQueue GetContactUpdateQueue(int id);
        IList<IContact> GetContacts(Func<PelriNorDataContext, IQueryable<tblContact>> query);
        IList<IContactQueue> GetContactUpdateQueues(Func<PelriNorDataContext, IQueryable<tblContactUpdateQueue>> query);
        IContactQueue CreateNewContactUpdateItem();
        #endregion

        #region State Queries
        /// <summary>
        /// States can be looked up by name string here or by integer id below, and both return the
        /// same IState shape.
        /// </summary>
        IState GetStateByName(string state);
        IState GetStateByID(int id);
        #endregion
        #region Employee queries
        IEmployee GetCurrentEmployee();

        IEmployee GetEmployee(int id);

        IList<IEmployee> GetCurrentEmployees();
        #endregion

        #region APXPaymentMethod queries
        IAPXPaymentMethod GetAPXPaymentMethod(Guid paymentmethodid);
        IAPXPaymentMethod CreateAPXPaymentMethod();
        #endregion

        #region Project queries
        IProject GetProject(int id);
        /// <summary>
        /// One overload filters by contact id, and the other lets the caller write any query over
        /// tblProject.
        /// </summary>
        IList<IProject> GetProjects(int contactID);
        IList<IProject> GetProjects(Func<PelriNorDataContext, IQueryable<tblProject>> query);
        #endregion

        #region TimeCard queries
        IList<ITimeCard> GetTimeCards(int employeeID);
        /// <summary>
        /// Narrows the employee's time cards using a NodaTime Instant rather than a DateTime.
        /// </summary>
        IList<ITimeCard> GetTimeCards(int employeeID, Instant date);
        IList<ITimeCard> GetTimeCards(Func<PelriNorDataContext, IQueryable<tblTimeCard>> query);
        ITimeCard CreateTimeCard();
        /// <summary>
        /// Delete is overloaded for ITimeCard, IAPXPaymentMethod and ISchedule, and the
        /// compile-time type of the argument picks the overload.
        /// </summary>
        void Delete(ITimeCard timeCard);
        void Delete(IAPXPaymentMethod paymentMethod);
        #endregion
        #region Other queries, may be called w/ stored procedures for code re-use
        /// <summary>
        /// Takes an Instant but returns a DateTime, so callers cross between NodaTime and BCL date
        /// types here.
        /// </summary>
        DateTime GetPayPeriod(Instant date, int employeeID);
        #endregion
        #endregion
        #region MyCompany queries
        IMyCompany GetMyCompany(int id);
        #endregion
        #region Notification queries
        IList<INotificationSetting> GetNotificationSettings(string type);
        #endregion
        #region Schedule queries
        IList<ISchedule> GetScheduleEvents(Func<PelriNorDataContext, IQueryable<tblSchedule>> query);
        ISchedule GetScheduleEvent(int id);
        /// <summary>
        /// Returns plain employee ids, the same List&lt;int&gt; shape as
        /// ISchedule.AssociatedEmployees.
        /// </summary>
        List<int> GetScheduleEmployeeIDs(int scheduleID);
        ISchedule CreateScheduleEvent();
        void Delete(ISchedule schedule);
        #endregion
        #region EmailData queries
        IEmailData GetEmailData(int ID, string id_type, string template_type,
            Dictionary<string,object> parameters);

        /// <summary>
        /// Same as the overload above, but the template is given as a TemplateTypes value, the type
        /// of IEmailData.TemplateType, rather than a string.
        /// </summary>
        IEmailData GetEmailData(int ID, string id_type, TemplateTypes template_type,
            Dictionary<string,object> parameters);

        /// <summary>
        /// Needs an IEmailData, so a GetEmailData call must come first to build one.
        /// </summary>
        ITemplate GetEmailTemplate(IEmailData data);
        #endregion

		#region Invoice queries
		IInvoice GetInvoice(int InvoiceID);
		#endregion
		#region Availability queries
		IList<IAvailability> GetAvailability(int employeeID);
        #endregion
        #region Questionnaire queries
        IList<QuestionnaireLinkDetails> GetQuestionnaireLinks(int parentQuestionnaireID);
        IList<QuestionnaireObject> GetQuestionnaires();
        IList<QuestionObject> GetQuestions();
        IList<ChoiceObject> GetChoices();
        #endregion

        #region Network queries
        /// <summary>
        /// Refreshes the hosting server IP stored in MyCompany2.fldCYTELORServerIP.
        /// </summary>
        void UpdateOTPWEBIP();
        #endregion
    }
}
