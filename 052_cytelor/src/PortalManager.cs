/*
 * Acts as a facade over the portal service. It builds a private Ninject kernel and resolves the
 * authenticator, the proxy engine, the mapper and one handler per area: employees, files,
 * contacts, projects, schedules, messages, invoices, payments, questionnaires, e-signatures and
 * APX. Each public call is forwarded to the matching handler. Domain objects are wrapped into the
 * handler's interface by proxy.Create before the call, and handler results are turned back into
 * portal types with mapper.Map. The instance owns the kernel and releases it in Dispose. A shared
 * instance is created lazily through Instance.
 */
using Common.Logging;
using LinqLayer;
using static LinqLayer.PortalPaymentUtility;
using Newtonsoft.Json;
using Ninject;
using Ninject.Extensions.Factory;
using otpnet;
using cytelor.Business;
using cytelor.Composition;
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using cytelor.Proxy;
using PortalService.ServiceModel;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Threading.Tasks;
using static LinqLayer.PaymentInvoiceManager;
using static LinqLayer.Utility;

namespace cytelor
{
	public sealed class PortalManager : IPortalManager, IDisposable
	{
		/// <summary>
		/// Receives the total number of items and the 1-based position of the item about to be
		/// processed.
		/// </summary>
		public delegate void ProgressCallback( int count, int index );

		/// <summary>
		/// Created with thread-safe initialization, so concurrent first reads of Instance build
		/// only one PortalManager, through the parameterless constructor.
		/// </summary>
		private static Lazy<PortalManager> instance;
		private readonly IKernel kernel;
		private readonly IProxyEngine proxy;
		private readonly IUserAuthenticator auth;
		private readonly ILog logger;
		private readonly IMappingService mapper;
		private readonly IEmployeeHandler employeeHandler;
		private readonly IFileHandler fileHandler;
		private readonly IContactHandler contactHandler;
		private readonly IProjectHandler projectHandler;
		private readonly IScheduleHandler scheduleHandler;
		private readonly IMessageHandler messageHandler;
		private readonly IInvoiceHandler invoiceHandler;
		private readonly IPaymentHandler paymentHandler;
		private readonly IHttpClient http;
		private readonly IPortalQuestionnaireHandler questionnaireHandler;
		private readonly IESignatureHandler esignHandler;
		private readonly IAPXHandler apxHandler;

		static PortalManager()
		{
			instance = new Lazy<PortalManager>( true );
		}

		public static IPortalManager Instance
		{
			get
			{
				return instance.Value;
			}
		}

		/// <summary>
		/// The factory produces a new SqlConnection from Utility's connection string each time a
		/// connection is requested.
		/// </summary>
		public PortalManager() : this( () => { return new SqlConnection( Utility.GetSQLConnectionString( 120 ) ); } )
		{
		}

		/// <summary>
		/// The loading order matters. Extensions are disabled, so FuncModule is loaded explicitly
		/// to supply factory support. MainModule and MappingModule must be loaded before the
		/// authenticator is resolved. HttpModule takes that authenticator and calls GetToken while
		/// loading, so constructing a PortalManager already requests a token. All other services
		/// are resolved once and kept for the life of the instance.
		/// </summary>
		public PortalManager( Func<IDbConnection> connectionFactory )
		{
			this.kernel = new StandardKernel( new NinjectSettings( )
			{
				LoadExtensions = false
			} );

			this.kernel.Load( new FuncModule( ) );
			this.kernel.Load( new MainModule( connectionFactory ) );
			this.kernel.Load( new MappingModule( new[] { Assembly.GetExecutingAssembly( ) } ) );

			this.auth = this.kernel.Get<IUserAuthenticator>( );

			this.kernel.Load( new HttpModule( auth ) );

			this.proxy = this.kernel.Get<IProxyEngine>( );
			this.mapper = this.kernel.Get<IMappingService>( );
			this.employeeHandler = this.kernel.Get<IEmployeeHandler>( );
			this.fileHandler = this.kernel.Get<IFileHandler>( );
			this.contactHandler = this.kernel.Get<IContactHandler>( );
			this.projectHandler = this.kernel.Get<IProjectHandler>( );
			this.scheduleHandler = this.kernel.Get<IScheduleHandler>( );
			this.messageHandler = this.kernel.Get<IMessageHandler>( );
			this.invoiceHandler = this.kernel.Get<IInvoiceHandler>( );
			this.paymentHandler = this.kernel.Get<IPaymentHandler>( );
			this.questionnaireHandler = this.kernel.Get<IPortalQuestionnaireHandler>( );
			this.esignHandler = this.kernel.Get<IESignatureHandler>( );
			this.apxHandler = this.kernel.Get<IAPXHandler>( );

			// The logger is named after the runtime type of this instance.
			this.logger = this.kernel.Get<ILoggerFactoryAdapter>( ).GetLogger( GetType( ) );
			this.http = this.kernel.Get<IHttpClient>( );
		}

		public void Dispose( )
		{
			// Disposing the kernel disposes the objects it holds in singleton scope. The shared
			// Instance is not reset.
			this.kernel.Dispose( );
		}

		public void SignIn(Employee employee, string email, string password)
		{
			// Each call wraps the Employee in a new IEmployee proxy created by the proxy engine.
			this.employeeHandler.SignIn(proxy.Create<IEmployee>(employee), email, password);
		}

		public void SignOut(Employee employee)
		{
			this.employeeHandler.SignOut(proxy.Create<IEmployee>(employee));
		}

		public async Task<bool> IsAuthenticatedAsync( )
		{
			// Runs the blocking check on a thread-pool thread so the caller can await it.
			return await Task.Run(() => IsAuthenticated());
		}

		public bool IsAuthenticated()
		{
			try
			{
				// A null or empty token counts as not signed in. HTTP and connection failures
				// below also yield false, while any other exception propagates.
				return !String.IsNullOrEmpty(this.auth.GetToken());
			}
			catch (HttpException ex)
			{
				this.logger.Info("Portal authentication failed: " + ex.Message);
				return false;
			}
			catch (WebException ex)
			{
				this.logger.Info("Could not connect to portal service: " + ex.Message);
				return false;
			}
		}

		public string GetApiKey()
		{
			// Returns an empty string when the handler throws; the exception message is only
			// logged at debug level.
			string api_key = string.Empty;
			try
			{
				api_key = this.employeeHandler.GetApiKey();
			}
			catch ( Exception ex )
			{
				this.logger.Debug(ex.Message);
			}
			return api_key;
		}

		public void UpdateOrAddEmployee(Employee employee)
		{
			this.employeeHandler.UpdateOrAdd(proxy.Create<IEmployee>(employee));
		}

		public void DeleteEmployee( Employee employee)
		{
			this.employeeHandler.Delete(proxy.Create<IEmployee>(employee));
		}

		public Task<int> UploadAsync(FileInfo file, int contactID, int projectID, Action<FileTransferProgress> progressCallback, int documentID, bool skipEmail)
		{
			// The upload runs inside a task whose result is the int returned by
			// fileHandler.Upload.
			return Task.Factory.StartNew(() => {
				return fileHandler.Upload(
					file,
					contactID,
					projectID,
					(bytesUloaded) =>
					{
						// Progress is reported with the file's full length as the total, for
						// example 512 bytes sent of a 2048-byte file. Nothing is reported when no
						// callback is given.
						if (progressCallback != null)
						{
							progressCallback(new FileTransferProgress { BytesTransferred = (long)bytesUloaded, TotalBytes = file.Length });
							if ( documentID != 0 )
							{
								RunSQL("INSERT INTO tblDocumentHistory (fldDocumentID, fldEmployeeID, fldDateTime, fldType) VALUES (" +
									documentID + ", " +
									GetEmployeeID() + ", '" +
									DateTime.Now + "', 14)");
							}
						}
					},
					skipEmail
				);
			});
		}

		public void DeleteFile(int id)
		{
			this.fileHandler.Delete(id);
		}

		public List<PortalFile> GetFiles(Contact contact)
		{
			// Each handler result is converted to a PortalFile by the mapping service; an empty
			// result gives an empty list.
			return this.fileHandler.Get(proxy.Create<IContact>(contact)).Select(x => mapper.Map<PortalFile>(x)).ToList();
		}

		public List<ProjectObject> GetHeirarchy( int projectID )
		{
			return this.projectHandler.GetHeirarchy( projectID, true );
		}

		public List<PortalFile> GetNewFiles(Contact contact)
		{
			return this.fileHandler.GetNew(proxy.Create<IContact>(contact)).Select(x => mapper.Map<PortalFile>(x)).ToList();
		}

		public List<PortalFile> GetAllNewFiles( )
		{
			return this.fileHandler.GetNewFromCompany( ).Select( x => mapper.Map<PortalFile>( x ) ).ToList();
		}

		public FileTransferStream DownloadFile(int portalFileID)
		{
			// The returned stream is not disposed here. DownloadFileStream differs only in
			// returning it typed as a plain Stream.
			return new FileTransferStream(this.fileHandler.Download(portalFileID));
		}

		public Stream DownloadFileStream( int portalFileID )
		{
			return new FileTransferStream( this.fileHandler.Download( portalFileID ) );
		}

		public FileTransferStream DownloadESignatureFile(int esigID)
		{
			return new FileTransferStream(this.esignHandler.Download(esigID));
		}

		public void UpdateOrAddProject(Project project)
		{
			this.projectHandler.UpdateOrAdd(proxy.Create<IProject>(project));
		}

		public int UpdateOrAddFolder( PortalFolder folder )
		{
			ProjectObject projectFolder;

			try
			{
				// The PortalFolder is cast directly rather than proxied, so it must implement
				// IFolder or the cast throws InvalidCastException.
				projectFolder = this.projectHandler.GetOrAdd( ( IFolder )folder );
			}
			catch ( RootFolderNotFoundException rfnfex )
			{
				throw rfnfex;
			}
			// Returns 0 when the handler gives back no folder.
			return ( projectFolder != null ? projectFolder.Id : 0 );
		}

		public void DeleteProject( Project project )
		{
			this.projectHandler.Delete(proxy.Create<IProject>(project));
		}

		public void UpdateOrAddContact(Contact contact, bool setMainContact = false)
		{
			try
			{
				this.contactHandler.UpdateOrAdd(proxy.Create<IContact>(contact), setMainContact);
				// Once the contact is synced, each APX payment method not yet on the portal is
				// created there, and the portal ID it returns is stored against the payer and the
				// method.
				if (contact.APXPayerID != null)
				{
					List<APXPaymentInfo> apxPaymentMethods = contact.GetUnsyncedAPXPaymentMethods();
					if (apxPaymentMethods.Count > 0)
					{
						foreach (APXPaymentInfo apxPaymentMethod in apxPaymentMethods)
						{
							int paymentInfoID = this.AddAPXPaymentMethod(apxPaymentMethod);
							contact.UpdateAPXPaymentMethodPortalID(contact.APXPayerID, apxPaymentMethod.PaymentMethodID, paymentInfoID);
						}
					}
				}
			} catch { throw; }
		}

		public void ReAddContact(Contact contact)
		{
			this.contactHandler.AddAgain(proxy.Create<IContact>(contact));
		}

		public void DeleteContact(Contact contact)
		{
			this.contactHandler.Delete(proxy.Create<IContact>(contact));
			// After the portal contact is deleted, each of its APX methods is removed from the
			// portal. A failed removal is ignored, and the local portal ID is reset to 0 either
			// way.
			if (contact.APXPayerID != null)
			{
				List<APXPaymentInfo> apxPaymentMethods = contact.GetAPXPaymentMethods();
				if (apxPaymentMethods.Count > 0)
				{
					foreach (APXPaymentInfo apxPaymentMethod in apxPaymentMethods)
					{
						try
						{
							this.DeleteAPXPaymentMethod(apxPaymentMethod.PaymentMethodID);
						} catch { }
						contact.UpdateAPXPaymentMethodPortalID( contact.APXPayerID, apxPaymentMethod.PaymentMethodID, 0 );
					}
				}
			}
		}

		public int CheckEmailExists(string email)
		{
			return this.contactHandler.CheckEmailExists(email);
		}

		public void ChangeEmail(Contact contact, string newEmail)
		{
			this.contactHandler.ChangeEmail(proxy.Create<IContact>(contact), newEmail);
		}

		[Obsolete( "This will no longer be used due to OTP-3739" )]
		public void ChangePassword( Contact contact, string newPassword )
		{
			this.contactHandler.ChangePassword( proxy.Create<IContact>( contact ), newPassword );
		}

		public bool ContactExists(Contact contact)
		{
			// A contact counts as existing when the handler's lookup returns a non-null result.
			return this.contactHandler.Get(proxy.Create<IContact>(contact)) != null;
		}

		/// <summary>
		/// unsyncedContacts must be non-null. Each missing contact is appended to it, and the
		/// result is true only if all contacts were found. For example, three contacts with the
		/// second missing gives false and one added entry; an empty list gives true.
		/// </summary>
		public bool ContactsExists(List<Contact> contacts, ref List<Contact> unsyncedContacts)
		{
			bool exists = true;
			bool exist = false;
			foreach (var contact in contacts)
			{
				exist = ContactExists(contact);
				if (!exist)
				{
					unsyncedContacts.Add(contact);
				}
				exists &= exist;
			}
			return exists;
		}

		public void NotifyAvailabilityChanged( int employeeID )
		{
			// Nothing is posted when the network is not connected. The message is JSON for a
			// "signal" object named onAvailabilityChange that carries the employee ID, targeted at
			// the cytelor scope.
			if ( Network.Connected )
			{
				Network.GeneralRoom.Post
				(
				    38,
				    JsonConvert.SerializeObject
				    (
				        new Object<string, string, ObjectData<int>>
				        (
				            "signal",
				            "onAvailabilityChange",
				            new ObjectData<int>( employeeID )
				        )
				    ),
				    new Scope( ).Target
				    (
				        "cytelor"
				    )
				);
			}
		}

		public void NotifyScheduleChange( int sched_id, bool is_deleted )
		{
			// Same broadcast as NotifyAvailabilityChanged, but named onScheduleChange and carrying
			// the schedule ID and whether the schedule was deleted.
			if ( Network.Connected )
			{
				Network.GeneralRoom.Post
				(
				    38,
				    JsonConvert.SerializeObject
				    (
				        new Object<string, string, ObjectData<int, bool>>
				        (
				            "signal",
				            "onScheduleChange",
				            new ObjectData<int, bool>
				            (
				                sched_id,
				                is_deleted
				            )
				        )
				    ),
				    new Scope( ).Target
				    (
				        "cytelor"
				    )
				);
			}
		}

		public void CreateScheduleRequest(Schedule schedule)
		{
			this.scheduleHandler.CreateRequest(proxy.Create<ISchedule>(schedule));
		}

		public void UpdateScheduleRequest(Schedule schedule)
		{
			this.scheduleHandler.UpdateRequest(proxy.Create<ISchedule>(schedule));
		}

		public void DeleteScheduleRequest(Schedule schedule)
		{
			this.scheduleHandler.DeleteRequest(proxy.Create<ISchedule>(schedule));
		}

		public void ConfirmScheduleRequest(Schedule schedule)
		{
			this.scheduleHandler.ConfirmRequest(proxy.Create<ISchedule>(schedule));
		}

		public int PostMessage(PortalFile file, string message)
		{
			// The PortalFile is passed to the handler as it is, without a proxy.
			return this.messageHandler.Post(file, message);
		}

		public List<PortalMessage> GetMessages(PortalFile file)
		{
			return this.messageHandler.Get(file).Select(x => mapper.Map<PortalMessage>(x)).ToList();
		}

		public int UploadInvoice(Invoice invoice, Func<Stream> pdf)
		{
			return this.invoiceHandler.Upload(proxy.Create<IInvoice>(invoice), pdf);
		}

		public void UpdateInvoice(Invoice invoice, Func<Stream> pdf)
		{
			this.invoiceHandler.Update(proxy.Create<IInvoice>(invoice), pdf);
		}

		public void DeleteInvoice(int portalInvoiceID)
		{
			this.invoiceHandler.Delete(portalInvoiceID);
		}

		public void UploadPayment(LinqLayer.Payment payment, string Source, Func<IInvoice, Func<Stream>> InvoiceCreationFunction, ProgressCallback cb = null)
		{
			// Loads the invoices applied to this payment, looked up by payment ID.
			PaymentInvoiceManager PaymentInvoices = new PaymentInvoiceManager(payment.PaymentID, IDType.PaymentID, false);
			int iCount = 0;
			foreach (PaymentInvoice PInvoice in PaymentInvoices)
			{
				// cb receives the total and the 1-based index before each invoice is sent; with
				// three invoices it is called as (3, 1), (3, 2), (3, 3).
				if (cb != null)
					cb(PaymentInvoices.Count, ++iCount);

				// A positive PortalID means the application already exists on the portal and is
				// updated. Otherwise it is created, and the new portal ID is stored on the
				// invoice.
				if (PInvoice.PortalID > 0)
				{
					this.paymentHandler.Update(proxy.Create<IPaymentInvoice>(PInvoice), payment.ContactID, payment.CheckCreditCardNumber, Source, InvoiceCreationFunction);
				}
				else
				{
					PInvoice.PortalID = this.paymentHandler.Create(proxy.Create<IPaymentInvoice>(PInvoice), payment.ContactID, payment.CheckCreditCardNumber, Source, InvoiceCreationFunction);
				}
			}
			// Saving after the loop persists the portal IDs assigned above; an exception inside
			// the loop means this line never runs.
			PaymentInvoices.Save();
		}

		public void DeletePaymentApplications(int PaymentPortalID)
		{
			this.paymentHandler.Delete(PaymentPortalID);
		}

		public List<PortalPayment> GetAllNewPayments()
		{
			return this.paymentHandler.GetAllNewPayments().Select(x => mapper.Map<PortalPayment>(x)).ToList();
		}

		public List<PortalPayment> GetNewPortalPaymentsWithIDs(List<int> portalIDs)
		{
			return this.paymentHandler.GetNewPortalPaymentsWithIDs(portalIDs).Select(x => mapper.Map<PortalPayment>(x)).ToList();
		}

		public string PreviewQuestionnaire(int questionnaireID)
		{
			return this.questionnaireHandler.GetPreviewURL(questionnaireID);
		}

		public List<RemoteQuestionnaireRecipientCreationResult> SendRemoteQuestionnaire(int questionnaireID, List<RemoteQuestionnaireRecipientInformation> contactInfo)
		{
			return this.questionnaireHandler.SendRemoteQuestionnaireRequest(questionnaireID, contactInfo);
		}

		public void UploadAPXAccountInfo(string merchantProfileID, string merchantID)
		{
			this.apxHandler.UploadAPXAccountInfo(merchantProfileID, merchantID);
		}

		public int AddAPXPaymentMethod(APXPaymentInfo apxPaymentMethod)
		{
			return this.apxHandler.CreateAPXPaymentMethod(apxPaymentMethod);
		}

		public void DeleteAPXPaymentMethod(string apxPaymentMethodID)
		{
			this.apxHandler.DeleteAPXPaymentMethod(apxPaymentMethodID, false);
		}

		public void ToggleAPXPortal(bool apxEnabled)
		{
			apxHandler.ToggleAPXPortal(apxEnabled);
		}
		
	}
}
