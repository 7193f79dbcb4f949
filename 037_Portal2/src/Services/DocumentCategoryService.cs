/*
 * Sends create, update and delete requests for document categories to the remote REST API under
 * /documentcategory, each through the injected rest client with API authorization. Create and
 * Update first map the DocCategory onto a CreateDocumentCategoryDTO with AutoMapper, while Delete
 * sends only the ID. Each method turns an unaccepted status into an exception, logs it at Debug
 * level and swallows it. Callers learn of a failure only from the return value (0 or false), or,
 * for Update, not at all.
 */
using System;
using System.Net;
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using RestSharp;
using AutoMapper;
using PortalServiceModel.ViewModels;

namespace Portal2.Services
{
	class DocumentCategoryService : IDocumentCategoryService
	{
		private readonly ILog logger;
		private readonly IMappingEngine mapper;
		private readonly IRestClientService restClientService;

		#region URL Constants

		private const string documentCategoryURLPrefix = "/documentcategory";

		#endregion

		public DocumentCategoryService( ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, IRestClientService restClientService)
		{
			logger = loggerFactory.GetLogger( this.GetType().Name);
			this.mapper = mapper;
			this.restClientService = restClientService;
		}

		/// <summary>
		/// Only status 200 counts as success; the new ID is then read from the DocumentCategoryDTO
		/// in the response body. Any failure returns 0, including a mapping, transport or
		/// deserialization error, so callers must treat 0 as "no ID created".
		/// </summary>
		public int Create( DocCategory documentCategory)
		{
			try
			{
				CreateDocumentCategoryDTO newCategory = mapper.Map<CreateDocumentCategoryDTO>( documentCategory);

				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/create", documentCategoryURLPrefix), Method.POST, newCategory);

				if( response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception( string.Format( "Create request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return JsonConvert.DeserializeObject<DocumentCategoryDTO>( response.Content).ID;
			}
			catch (Exception ex)
			{
				logger.Debug( "Failed to create document category.", ex);
				return 0;
			}
		}

		/// <summary>
		/// Reuses the create DTO as the PUT body. Both 200 and 204 count as success, and any other
		/// outcome is only logged, so the caller cannot tell whether the update happened.
		/// </summary>
		public void Update( DocCategory documentCategory)
		{
			try
			{
				CreateDocumentCategoryDTO newCategory = mapper.Map<CreateDocumentCategoryDTO>( documentCategory);

				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/put", documentCategoryURLPrefix), Method.PUT, newCategory);

				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{
					return;
				}

				throw new Exception( string.Format( "Update request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch (Exception ex)
			{
				logger.Debug( "Failed to update document category", ex);
			}
		}

		/// <summary>
		/// Wraps the ID in a DeleteDocumentCategoryDTO that is sent as the DELETE body. Returns
		/// true on 200 or 204, and false on any other status or on any exception.
		/// </summary>
		public bool Delete( int documentCategoryID)
		{
			try
			{
				DeleteDocumentCategoryDTO deletedCategory = new DeleteDocumentCategoryDTO
				                                            {
				                                            	ID = documentCategoryID
				                                            };
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/delete", documentCategoryURLPrefix), Method.DELETE, deletedCategory);

				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{
					return true;
				}

				throw new Exception( string.Format( "Delete request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch( Exception ex)
			{
				logger.Debug( "Failed to delete document category", ex);
				return false;
			}
		}
	}
}
