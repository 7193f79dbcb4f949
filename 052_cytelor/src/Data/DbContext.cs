/*
 * Loads records through per-query manager objects over a PelriNorDataContext and hands callers
 * proxies built by an IProxyEngine instead of the raw entities. GetAll, GetFirst and AddNew all
 * follow the same path: a callback builds a manager, each entity it yields or adds is wrapped in a
 * proxy, and the proxy is recorded in two dictionaries that map it to its manager and to its
 * entity. SaveChanges and Dispose use reflection to call Save and Dispose on the recorded
 * managers. The Delete overloads use the second dictionary to find the entity and manager behind a
 * proxy. GetCount, Query, the email methods and the questionnaire readers bypass this tracking.
 */
using LinqLayer;
using cytelor.Proxy;
using cytelor.Proxy.Adapter;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using NodaTime;
using NodaTimeExtensions = cytelor.NodaTimeExtensions;

namespace cytelor.Data
{
	public class DbContext : IDbContext
	{
		/// <summary>
		/// Disposed by Dispose, so this context owns the data context it is given.
		/// </summary>
		private readonly PelriNorDataContext db;
		private readonly IProxyEngine generator;
		/// <summary>
		/// Keyed by proxy, valued by the manager that produced it; several proxies can share one
		/// manager. GetMyCompany stores its adapter as both key and value.
		/// </summary>
		private Dictionary<object, object> managers;
		/// <summary>
		/// Keyed by proxy, holding the entity and manager behind it; the Delete overloads consume
		/// and remove these entries.
		/// </summary>
		private Dictionary<object, EntityManager> entityManagers;

		/// <summary>
		/// Pairs an entity with the manager that loaded or created it, so a proxy can later be
		/// resolved to both.
		/// </summary>
		private class EntityManager
		{
			public object Manager { get; set; }
			public object Entity { get; set; }
		}

		public DbContext(PelriNorDataContext db, IProxyEngine generator)
		{
			this.db = db;
			this.generator = generator;

			this.managers = new Dictionary<object, object>();
			this.entityManagers = new Dictionary<object, EntityManager>();
		}

		/// <summary>
		/// Runs the query directly against the data context; no manager is created and nothing is
		/// tracked.
		/// </summary>
		public int GetCount<T>(Func<PelriNorDataContext, IQueryable<T>> query)
		{
			return query(this.db).Count();
		}

		public T Query<T>(Func<PelriNorDataContext, T> query)
		{
			return query(this.db);
		}

		/// <summary>
		/// Calls Save on every value in managers by reflection. A manager behind three proxies
		/// appears three times, so Save runs on it three times. A value with no public Save method
		/// makes InvokeMember throw.
		/// </summary>
		public void SaveChanges()
		{
			lock(this.managers)
			{
				foreach(var item in this.managers.Values)
					item.GetType().InvokeMember("Save", BindingFlags.InvokeMethod, null, item, null);
			}
		}

		/// <summary>
		/// The entry is looked up and removed under the lock, but sm.Delete runs after the lock is
		/// released. An untracked schedule does nothing. The proxy stays in managers, so a later
		/// SaveChanges still reaches its manager.
		/// </summary>
		public void Delete(ISchedule schedule)
		{
			ScheduleManager sm = null;
			Schedule s = null;
			lock(this.entityManagers)
			{
				if(this.entityManagers.ContainsKey(schedule))
				{
					EntityManager em = this.entityManagers[schedule];
					sm = em.Manager as ScheduleManager;
					s = em.Entity as Schedule;
					this.entityManagers.Remove(schedule);
				}
			}

			if(sm != null)
				sm.Delete(s);
		}

		/// <summary>
		/// The data context is disposed first. Distinct makes sure a shared manager gets only one
		/// Dispose call. Both dictionaries are then emptied, so Save and Delete calls made
		/// afterwards find nothing.
		/// </summary>
		public void Dispose()
		{
			this.db.Dispose();
			lock(this.managers)
			{
				foreach(var item in this.managers.Values.Distinct())
					item.GetType().InvokeMember("Dispose", BindingFlags.InvokeMethod, null, item, null);
				this.managers.Clear();
			}

			lock(this.entityManagers)
				this.entityManagers.Clear();
		}


		public IQueryable<IContact> Contacts
		{
			get { return null; }
		}

		public IContact GetContact(int id)
		{
			// Filters tblContacts on fldContactID and returns the first proxy, or null when no row
			// matches.
			return this.GetContacts(d => d.tblContacts.Where(x => x.fldContactID == id)).FirstOrDefault();
		}

		public IContact GetContactByPortalID(int portalID)
		{
			return this.GetFirst<IContact, ContactManager, Contact>(() => new ContactManager(portalID, ContactManager.ID_Type.PortalContactID, -1), x => x.Contact);
		}

		public IContactQueue GetContactUpdateQueue(int id)
		{
			return this.GetContactUpdateQueues(d => d.tblContactUpdateQueues.Where(x => x.ContactID == id)).FirstOrDefault();
		}

		public IList<IContact> GetContacts(Func<PelriNorDataContext, IQueryable<tblContact>> query)
		{
			return this.GetAll<IContact, ContactManager, Contact>(() => new ContactManager(query), x => x.Contact);
		}

		public IList<IContactQueue> GetContactUpdateQueues(Func<PelriNorDataContext, IQueryable<tblContactUpdateQueue>> query)
		{
			return this.GetAll<IContactQueue, ContactUpdateManager, ContactUpdate>(() => new ContactUpdateManager(query), x => x.ContactQueue);
		}

		public IContactQueue CreateNewContactUpdateItem()
		{
			return this.AddNew<IContactQueue, ContactUpdateManager, ContactUpdate>(() => new ContactUpdateManager(), x => x.ContactQueue);
		}

		public IState GetStateByName(string state)
		{
			// Both sides are lower-cased and trimmed, so " Texas" matches "texas ". Every matching
			// row is wrapped and tracked, but only the first is returned.
			return this.GetAll<IState, StateManager, State>(() => new StateManager(d => d.valTblStates.Where(x => x.State_Province.ToLower().Trim() == state.ToLower().Trim())), x => x.State).FirstOrDefault();
		}

		public IState GetStateByID(int id)
		{
			return this.GetAll<IState, StateManager, State>(() => new StateManager(d => d.valTblStates.Where(x => x.StateID == id)), x => x.State).FirstOrDefault();
		}

		public IEmployee GetCurrentEmployee()
		{
			// The employee id comes from RegistrySettings, not from the database.
			return this.GetEmployee(RegistrySettings.EmployeeID);
		}

		public IEmployee GetEmployee(int id)
		{
			return this.GetFirst<IEmployee, EmployeeManager, Employee>(() => new EmployeeManager(id), x => x.Employee);
		}

		public IAPXPaymentMethod GetAPXPaymentMethod(Guid paymentmethodid)
		{
			return this.GetFirst<IAPXPaymentMethod, APXPaymentInfoManager, APXPaymentInfo>(() => new APXPaymentInfoManager(paymentmethodid), x => x.APXPaymentMethod);
		}

		public IAPXPaymentMethod CreateAPXPaymentMethod()
		{
			return this.AddNew<IAPXPaymentMethod, APXPaymentInfoManager, APXPaymentInfo>(() => new APXPaymentInfoManager(), x => x.APXPaymentMethod);
		}

		public IList<IEmployee> GetCurrentEmployees()
		{
			return this.GetAll<IEmployee, EmployeeManager, Employee>(() => new EmployeeManager(true), x => x.Employee);
		}

		public IProject GetProject(int id)
		{
			// The (byte)1 argument selects the ProjectManager constructor overload taking an id
			// and a byte.
			return this.GetFirst<IProject, ProjectManager, Project>(() => new ProjectManager(id, (byte)1), x => x.Project);
		}

		public IList<IProject> GetProjects(int contactID)
		{
			return this.GetAll<IProject, ProjectManager, Project>(() => new ProjectManager(contactID, true), x => x.Project);
		}

		public IList<IProject> GetProjects(Func<PelriNorDataContext, IQueryable<tblProject>> query)
		{
			return this.GetAll<IProject, ProjectManager, Project>(() => new ProjectManager(query), x => x.Project);
		}

		public IList<ITimeCard> GetTimeCards(int employeeID)
		{
			return this.GetAll<ITimeCard, TimeCardManager, TimeCard>(() => new TimeCardManager(employeeID), x => x.TimeCard);
		}

		public IList<ITimeCard> GetTimeCards(int employeeID, Instant date)
		{
			// The instant is converted with NodaTimeExtensions.ToLocalTime, and only its calendar
			// date is passed, so every instant within the same local day selects the same time
			// cards.
			return this.GetAll<ITimeCard, TimeCardManager, TimeCard>(() => new TimeCardManager(employeeID, NodaTimeExtensions.ToLocalTime(date).Date), x => x.TimeCard);
		}

		public IList<ITimeCard> GetTimeCards(Func<PelriNorDataContext, IQueryable<tblTimeCard>> query)
		{
			return this.GetAll<ITimeCard, TimeCardManager, TimeCard>(() => new TimeCardManager(query), x => x.TimeCard);
		}

		public ITimeCard CreateTimeCard()
		{
			// AddNew calls AddNew on this manager by reflection; the new entity is tracked like a
			// loaded one.
			return this.AddNew<ITimeCard, TimeCardManager, TimeCard>(() => new TimeCardManager(-1), x => x.TimeCard);
		}

		public IContactCreate CreateNewContact()
		{
			return this.AddNew<IContactCreate, ContactCreateManager, ContactCreate>(() => new ContactCreateManager(), x => x.CreateQueue);
		}

		public void Delete(ITimeCard timeCard)
		{
			TimeCardManager tm = null;
			TimeCard tc = null;
			lock(this.entityManagers)
			{
				if(this.entityManagers.ContainsKey(timeCard))
				{
					EntityManager em = this.entityManagers[timeCard];
					tm = em.Manager as TimeCardManager;
					tc = em.Entity as TimeCard;
					this.entityManagers.Remove(timeCard);
				}
			}

			if(tm != null)
				tm.Delete(tc);
		}

		public void Delete(IAPXPaymentMethod paymentMethod)
		{
			// PortalID is set through the proxy before the lookup, so it changes even when the
			// payment method is not tracked and no manager Delete follows.
			paymentMethod.PortalID = -1;

			APXPaymentInfoManager pim = null;
			APXPaymentInfo pi = null;
			lock(this.entityManagers)
			{
				if(this.entityManagers.ContainsKey(paymentMethod))
				{
					EntityManager em = this.entityManagers[paymentMethod];
					pim = em.Manager as APXPaymentInfoManager;
					pi = em.Entity as APXPaymentInfo;
					this.entityManagers.Remove(paymentMethod);
				}
			}

			if(pim != null)
				pim.Delete(pi);
		}

		public DateTime GetPayPeriod(Instant date, int employeeID)
		{
			// Only the local calendar date of the instant reaches Utility.GetPayPeriod, as in
			// GetTimeCards.
			return Utility.GetPayPeriod(NodaTimeExtensions.ToLocalTime(date).Date, employeeID);
		}

		public IMyCompany GetMyCompany(int id)
		{
			MyCompany m = new MyCompany(id);
			// The adapter acts as its own manager: it is registered under itself, so SaveChanges
			// and Dispose call Save and Dispose on it directly. It is not added to entityManagers,
			// so no Delete overload can resolve it.
			MyCompanyAdapter mca = new MyCompanyAdapter(m, this.generator);
			lock(this.managers)
			{
				this.managers.Add(mca, mca);
			}
			return mca;
		}

		public IList<INotificationSetting> GetNotificationSettings(string type)
		{
			return this.GetAll<INotificationSetting, NotificationSettingManager, NotificationSetting>(() => new NotificationSettingManager(type), x => x.NotificationSetting);
		}

		public IList<ISchedule> GetScheduleEvents(Func<PelriNorDataContext, IQueryable<tblSchedule>> query)
		{
			return this.GetAll<ISchedule, ScheduleManager, Schedule>(() => new ScheduleManager(query), x => x.Schedule);
		}

		public ISchedule GetScheduleEvent(int id)
		{
			return this.GetFirst<ISchedule, ScheduleManager, Schedule>(() => new ScheduleManager(id, ScheduleManager.ID_Type.ScheduleID), x => x.Schedule);
		}

		public ISchedule CreateScheduleEvent()
		{
			return this.AddNew<ISchedule, ScheduleManager, Schedule>(() => new ScheduleManager(-1), x => x.Schedule);
		}

		public List<int> GetScheduleEmployeeIDs(int scheduleID)
		{
			// GetScheduleEvent returns null for an unknown id, so this line then throws a
			// NullReferenceException.
			return GetScheduleEvent(scheduleID).AssociatedEmployees;
		}

		public IEmailData GetEmailData(int ID, string id_type, string template_type,  Dictionary<string, object> parameters)
		{
			TemplateTypes enum_template_type;
			// Enum.TryParse here is case-sensitive; text it cannot parse ends in a plain Exception
			// carrying that text.
			if (Enum.TryParse(template_type, out enum_template_type))
				return GetEmailData(ID, id_type, enum_template_type, parameters);
			else
				throw new Exception("Could not parse template type: " + template_type);			
		}

		public IEmailData GetEmailData(int ID, string id_type, TemplateTypes template_type, Dictionary<string, object> parameters)
		{
			// Only builds an in-memory EmailData from the arguments; nothing is read from or
			// tracked in the database.
			IEmailData email_data = new EmailData();
			email_data.Data = new SerializableDictionary<string, object>(parameters);
			email_data.ID = ID;
			email_data.ID_TYPE = id_type;
			email_data.TemplateType = template_type;
			return email_data;
		}

		public ITemplate GetEmailTemplate(IEmailData data)
		{
			// A null result from TemplateGeneratorManager.CreateEmail is turned into an exception,
			// so callers receive either a template or an exception.
			var template = TemplateGeneratorManager.CreateEmail(data.ID, data.ID_TYPE, data.TemplateType, new TemplateData(data.Data), true);
			if (template == null)
				throw new System.Exception("Could not retrieve template entity!");
			return template;
		}

		public IInvoice GetInvoice(int InvoiceID)
		{
			// A one-element id list is passed because InvoiceManager takes a list of ids.
			return this.GetFirst<IInvoice, InvoiceManager, Invoice>(() => new InvoiceManager(new List<int>() { InvoiceID }, InvoiceManager.Optimization_Type.Minimal), x => x.Invoice);
		}

		public IList<IAvailability> GetAvailability(int employeeID)
		{
			// Uses the factory overload of GetAll, so each entity is wrapped in a
			// StaffAvailabilityAdapter and not in a generated proxy, but it is tracked the same
			// way.
			return this.GetAll<IAvailability, StaffAvailabilityManager, StaffAvailability>(() => new StaffAvailabilityManager(employeeID), x => new StaffAvailabilityAdapter(x));
		}

		public IList<QuestionnaireLinkDetails> GetQuestionnaireLinks(int parentQuestionnaireID)
		{
			List<QuestionnaireLinkDetails> details = new List<QuestionnaireLinkDetails>();
			// The manager is disposed when the using block ends and is never registered, so the
			// returned details are plain copies of three link fields that SaveChanges never
			// touches. No links gives an empty list.
			using (QuestionnaireLinkManager manager = new QuestionnaireLinkManager(parentQuestionnaireID, QuestionnaireLinkManager.IDTypes.ParentQuestionnaireID))
			{
				foreach (QuestionnaireLink link in manager)
					details.Add(
						new QuestionnaireLinkDetails(
							link.OnQuestionID,
							link.OnAnswerID,
							link.LinkedQuestionnaireID
        )
      );
			}
			return details;
		}

		public IList<QuestionnaireObject> GetQuestionnaires()
		{
			List<QuestionnaireObject> details = new List<QuestionnaireObject>();
			using (QuestionnaireManager manager = new QuestionnaireManager())
			{
				// As with links, this manager is scoped to the using block and each Deserialized
				// object is collected untracked.
				foreach (Questionnaire me in manager)
					details.Add(me.Deserialized);
			}
			return details;
		}

		public IList<QuestionObject> GetQuestions()
		{
			List<QuestionObject> details = new List<QuestionObject>();
			using (QuestionnaireQuestionManager manager = new QuestionnaireQuestionManager())
			{
				foreach (QuestionnaireQuestion me in manager)
					details.Add(me.Deserialized);
			}
			return details;
		}

		public IList<ChoiceObject> GetChoices()
		{
			List<ChoiceObject> details = new List<ChoiceObject>();
			using (QuestionnaireChoiceManager manager = new QuestionnaireChoiceManager())
			{
				foreach (QuestionnaireChoice me in manager)
					details.Add(me.Deserialized);
			}
			return details;
		}

		private IList<TProxy> GetAll<TProxy, TManager, TEntity>(Func<TManager> callback, Func<IProxyBindingOptions, IProxyBinding<TEntity, TProxy>> target)
			where TProxy : class
			where TManager : IManagerObject<TEntity>, IEnumerable<TEntity>
			where TEntity : class
		{
			// Delegates to the factory overload, with each entity turned into a proxy by
			// generator.Create.
			return GetAll<TProxy, TManager, TEntity>(callback, (Func<TEntity, TProxy>)(x => this.generator.Create<TProxy>(x)));
		}

		private IList<TProxy> GetAll<TProxy, TManager, TEntity>(Func<TManager> callback, Func<TEntity, TProxy> factory)
			where TManager : IManagerObject<TEntity>, IEnumerable<TEntity>
			where TEntity : class
		{
			// Dictionary.Add throws if a proxy key is already present, so a factory that gives
			// back an existing proxy stops the loop, and the entities already processed stay
			// tracked.
			List<TProxy> items = new List<TProxy>();
			TManager manager = callback();
			foreach (TEntity e in manager)
			{
				TProxy proxy = factory(e);
				
				lock (this.managers)
				{
					this.managers.Add(proxy, manager);
				}
				lock (this.entityManagers)
				{
					this.entityManagers.Add(proxy, new EntityManager() { Entity = e, Manager = manager });
				}

				items.Add(proxy);
			}
			return items;
		}

		/// <summary>
		/// Enumerates the manager twice, once for Any and once for First. When it yields nothing,
		/// null is returned and neither dictionary records the manager.
		/// </summary>
		private TProxy GetFirst<TProxy, TManager, TEntity>(Func<TManager> callback, Func<IProxyBindingOptions, IProxyBinding<TEntity, TProxy>> target)
			where TProxy : class
			where TManager : IManagerObject<TEntity>, IEnumerable<TEntity>
			where TEntity : class
		{
			TManager manager = callback();
			if (manager.Any())
			{
				TEntity e = manager.First();
				TProxy proxy = this.generator.Create<TProxy>(e);
				lock (this.managers)
				{
					this.managers.Add(proxy, manager);
				}
				lock (this.entityManagers)
				{
					this.entityManagers.Add(proxy, new EntityManager() { Entity = e, Manager = manager });
				}
				return proxy;
			}
			return null;
		}

		private TProxy AddNew<TProxy, TManager, TEntity>(Func<TManager> callback, Func<IProxyBindingOptions, IProxyBinding<TEntity, TProxy>> target)
			where TProxy : class
			where TManager : IManagerObject<TEntity>, IEnumerable<TEntity>
			where TEntity : class
		{
			TManager manager = callback();
			// The manager's AddNew method is found by name at run time; InvokeMember throws if no
			// public AddNew exists, and the result is cast to TEntity.
			TEntity e = (TEntity)manager.GetType().InvokeMember("AddNew", BindingFlags.InvokeMethod, null, manager, null);
			TProxy proxy = this.generator.Create<TProxy>(e);
			lock (this.managers)
			{
				this.managers.Add(proxy, manager);
			}
			lock (this.entityManagers)
			{
				this.entityManagers.Add(proxy, new EntityManager() { Entity = e, Manager = manager });
			}

			return proxy;
		}

		/// <summary>
		/// Goes through GetMyCompany, so the record with id 0 is tracked and its changes are
		/// written only when SaveChanges is called afterwards.
		/// </summary>
		public void UpdateOTPWEBIP()
		{
			IMyCompany mco = this.GetMyCompany(0);

			// The host name is stored even when no network is available; the IP field is only set
			// when the network check passes.
			mco.MyCompany2.fldCYTELORServerName = Dns.GetHostName();
			if (NetworkInterface.GetIsNetworkAvailable())
			{
				IPHostEntry host = Dns.GetHostEntry(Dns.GetHostName());
				// Takes the first IPv4 address listed for the host; when none exists,
				// fldCYTELORServerIP keeps its previous value.
				foreach (IPAddress ip in host.AddressList)
				{
					if (ip.AddressFamily == AddressFamily.InterNetwork)
					{
						mco.MyCompany2.fldCYTELORServerIP = ip.ToString();
						break;
					}
				}
			}
		}
	}
}
