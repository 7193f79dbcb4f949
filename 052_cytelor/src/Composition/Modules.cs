/*
 * Registers the Ninject bindings that the portal manager's kernel loads in three steps. MainModule
 * binds the proxy generator, convention-scanned helper classes and the business handlers as
 * singletons. MappingModule scans the given assemblies for proxy configurations and rebinds the
 * proxy engine so it receives all of them. HttpModule wires up the HTTP client and puts an
 * authentication token into the client configuration. Because HttpModule needs an authenticator
 * that already exists, it can only be loaded after MainModule's bindings can be resolved.
 */
using Castle.DynamicProxy;
using Ninject;
using Ninject.Extensions.Conventions;
using cytelor.Business;
using cytelor.Http;
using cytelor.ObjectMapping;
using cytelor.Proxy;
using System;
using System.Data;
using System.Reflection;

namespace cytelor.Composition
{
	public class MainModule : Ninject.Modules.NinjectModule
	{
		/// <summary>
		/// Passed to UserAuthenticator as its "connectionFactory" constructor argument, so the name
		/// must match that parameter.
		/// </summary>
		private readonly Func<IDbConnection> connectionFactory;

		public MainModule( Func<IDbConnection> connectionFactory )
		{
			this.connectionFactory = connectionFactory;
		}

		public override void Load()
		{
			Bind<ProxyGenerator>( ).ToSelf( ).InSingletonScope( );
			// ProxyEngine is left out of this scan because MappingModule binds it together with
			// the list of configurations.
			Kernel.Bind( x => x.FromThisAssembly( ).SelectAllClasses( ).InNamespaces( typeof( IProxyEngine ).Namespace ).Excluding<ProxyEngine>( ).BindSingleInterface( ) );

			Kernel.Bind( x => x.FromThisAssembly( ).SelectAllClasses( ).InNamespaces( typeof( IUserAuthenticator ).Namespace ).Excluding<UserAuthenticator>( ).BindSingleInterface( ) );
			// UserAuthenticator is excluded from the scan above so that this single binding can
			// supply the connection factory.
			Bind<IUserAuthenticator>( ).To<UserAuthenticator>( ).InSingletonScope( ).WithConstructorArgument( "connectionFactory", connectionFactory );

			Bind<IEmployeeHandler>( ).To<EmployeeHandler>().InSingletonScope();
			Bind<IFileHandler>( ).To<FileHandler>().InSingletonScope();
			Bind<IContactHandler>( ).To<ContactHandler>().InSingletonScope();
			Bind<IProjectHandler>( ).To<ProjectHandler>().InSingletonScope();
			Bind<IScheduleHandler>( ).To<ScheduleHandler>().InSingletonScope();
			Bind<IMessageHandler>( ).To<MessageHandler>().InSingletonScope();
			Bind<IInvoiceHandler>( ).To<InvoiceHandler>().InSingletonScope();
			Bind<IPaymentHandler>( ).To<PaymentHandler>().InSingletonScope();
			Bind<IPortalQuestionnaireHandler>( ).To<PortalQuestionnaireHandler>().InSingletonScope();
			Bind<IESignatureHandler>( ).To<ESignatureHandler>().InSingletonScope();
			Bind<IAPXHandler>( ).To<APXHandler>().InSingletonScope();
		}
	}

	public class MappingModule : Ninject.Modules.NinjectModule
	{
		private Assembly[] assembliesToSearch;

		public MappingModule( Assembly[] assembliesToSearch )
		{
			this.assembliesToSearch = assembliesToSearch;
		}

		public override void Load()
		{
			Kernel.Bind( x => x.FromAssemblies( assembliesToSearch ).SelectAllClasses( ).InheritingFrom<IProxyConfiguration>( ).BindSingleInterface( ) );
			// Rebind replaces any earlier IProxyEngine binding. The configurations argument is
			// resolved on each activation from every IProxyConfiguration in the kernel, including
			// those bound on the line above.
			Kernel.Rebind<IProxyEngine>( ).To<ProxyEngine>( ).WithConstructorArgument( "configurations", ctx => ctx.Kernel.GetAll<IProxyConfiguration>( ) );

			Bind<MappingService>().To<MappingService>().InSingletonScope();
			Bind<IMappingService>().To<MappingService>().InSingletonScope();
		}
	}

	public class HttpModule : Ninject.Modules.NinjectModule
	{
		private readonly IUserAuthenticator authenticator;

		public HttpModule( IUserAuthenticator authenticator )
		{
			this.authenticator = authenticator;
		}

		public override void Load()
		{
			this.Kernel.Bind<HttpClientFactory>( ).ToSelf( );
			this.Kernel.Bind<IHttpClientFactory>( ).To<HttpClientFactory>( );
			this.Kernel.Bind<IHttpClient>( ).To<HttpClient>( );
			// GetToken runs once, when this module loads, and each ClientConfiguration gets that
			// token as its Token property. Rebind drops any existing ClientConfiguration binding.
			this.Kernel.Rebind<ClientConfiguration>( ).To<HttpClientConfiguration>( ).InSingletonScope( ).WithPropertyValue( "Token", authenticator.GetToken( ) );
		}
	}
}
