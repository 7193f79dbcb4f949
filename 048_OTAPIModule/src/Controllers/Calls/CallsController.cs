/*
 * Exposes call records over HTTP through a Nancy module whose routes sit under the API entities
 * calls path and require an authenticated user. Each route hands its work to ICallService: the GET
 * lists calls, one POST saves an existing call and another deletes one. Both POST routes first
 * deserialize the request body into a CallModel. Service failures are logged with the user's name
 * and returned as a 500 error response built from the inner exception.
 */
using System;
using AutoMapper;
using Ninject;
using Nancy;
using Common.Logging;
using OTAPI.Module.Services.Call;
using OTAPI.Module.Security.Extensions;
using System.IO;
using OTAPI.Module.Routing;
using OTAPI.Module.Security.Attributes;
using OTAPI.Module.Routing.Constants;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;
using OTAPI.Module.Transaction;
using OTAPI.Module.Utility;

namespace OTAPI.Module.Controllers.Calls
{
	public class CallsController : NancyModule
	{
		#region Nested Classes

		[ServiceTransaction]
		public class CallService : NancyModule
		{
			public CallService(ICallService callService, IMappingEngine mapper, ILog logger) :
				base(OTVersionModule.APIRoute + UrlPieces.Entities +  UrlPieces.Calls)
			{
				// Adds an authentication check for the whole module, so every route registered
				// below rejects requests without a signed-in user.
				this.RequiresAuthentication();

				Get[UrlPieces.ByContact] = parameters =>
				{
					try
					{
						var calls = callService.GetCalls(this.Context);
						// The name member is bound at runtime through dynamic, so the current user
						// object must expose it or the binder throws, which the catch turns into a
						// 500.
						logger.Info(string.Format("{0} {1} {2} retrieved successfully", calls.Count, typeof(CallModel).Name, ((dynamic)this.Context.CurrentUser).name));
						return Response.AsJson(calls);
					}
					catch (Exception ex)
					{
						logger.Error(string.Format("An error occurred while trying to get {0} {1}: {2}", typeof(CallModel).Name, ((dynamic)this.Context.CurrentUser).name, ex.ToString()));
						return this.CreateErrorResponse(HttpStatusCode.InternalServerError, ex.FormatInnerException());
					}
				};

				Post[UrlPieces.Save] = parameters =>
				{
					// Deserialization runs ahead of the try block, so the catch below covers only
					// the logging and the service call.
					var callModel = BodyHelper.DeserializeModel<CallModel>(new StreamReader(Context.Request.Body).ReadToEnd()); 

					// The save needs the concrete UserIdentity to get a company; any other user
					// type gets 401 and nothing is saved.
					var userIdentity = (Context.CurrentUser as UserIdentity);
					if (userIdentity == null)
					{
						logger.Error("Unable to retrieve the current user");
						return HttpStatusCode.Unauthorized;
					}

					try
					{
						logger.Info(string.Format("{0} {1} by: {2}", typeof(CallModel).Name, callModel.Id, ((dynamic)this.Context.CurrentUser).name));
						
						if (ModelState.IsValid)
						{
							// The company always comes from the signed-in user and overrides any
							// CompanyId in the body. The service throws ArgumentException when the
							// call or its contact is missing, and that reaches the catch as a 500.
							callModel.CompanyId = userIdentity.Company.Id.Value;
							callService.UpdateCall(callModel.Id.Value,  callModel);

							logger.Info(string.Format("{0} {1} by: {2} saved successfully", typeof(CallModel).Name, callModel.Id, ((dynamic)this.Context.CurrentUser).name));
							return HttpStatusCode.OK;
						}

						logger.Error(string.Format("Invalid model state when attempting to save content {0}", callModel.Id));
						// Sends the validation result itself back as the response instead of a
						// status code.
						return ModelState;
					}
					catch (Exception ex)
					{
						logger.Error(string.Format("An error occurred while trying to save {0} {1} by: {2} : {3}", typeof(CallModel).Name, callModel.Id, ((dynamic)this.Context.CurrentUser).name, ex.ToString()));
						return this.CreateErrorResponse(HttpStatusCode.InternalServerError, ex.FormatInnerException());
					}
				};

				Post[UrlPieces.Delete] = parameters =>
				{
					var callModel = BodyHelper.DeserializeModel<CallModel>(new StreamReader(Context.Request.Body).ReadToEnd()); 

					try
					{
						logger.Info(string.Format("{0} {1} deleted by: {2}", typeof(CallModel).Name, callModel.Id, ((dynamic)this.Context.CurrentUser).name));
						
						// A body with no Id answers 404 without reaching the service; an Id with
						// no matching call makes the service throw, which the catch maps to 500.
						if (callModel.Id == null)
						{
							logger.Error("Call Id is needed to perform a delete");
							return HttpStatusCode.NotFound;
						}

						callService.DeleteCall(callModel.Id.Value);

						logger.Info(string.Format("{0} {1} deleted by: {2} saved successfully", typeof(CallModel).Name, callModel.Id, ((dynamic)this.Context.CurrentUser).name));
							return HttpStatusCode.OK;
					}
					catch (Exception ex)
					{
						logger.Error(string.Format("An error occurred while trying to save {0} {1} by: {2} : {3}", typeof(CallModel).Name, callModel.Id, ((dynamic)this.Context.CurrentUser).name, ex.ToString()));
						return this.CreateErrorResponse(HttpStatusCode.InternalServerError, ex.FormatInnerException());
					}
				};
			}
		}
		#endregion
	}
}
