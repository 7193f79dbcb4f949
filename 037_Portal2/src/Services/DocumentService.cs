/*
 * Wraps the remote document API: creating and updating documents with an attached file, listing
 * documents (all, new only, or per tax entity), downloading a document's content as a stream,
 * deleting a document and editing its details. Every call goes through the injected rest client
 * with API authorization. The file-upload and download calls return responses whose bodies are
 * read asynchronously and waited on with .Result, and their status text comes from ReasonPhrase;
 * the other calls use RestSharp responses. Failures are logged at Debug level. CreateDocument
 * rethrows, the list methods return an empty list, DownloadDocument returns null and the rest
 * return false.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using Common.Logging;
using Newtonsoft.Json;
using RestSharp;
using AutoMapper;
using PortalServiceModel.ViewModels;

namespace Portal2.Services
{
	public class DocumentService : IDocumentService
	{
		private readonly ILog logger;
		private readonly IMappingEngine mapper;
		private readonly IRestClientService restClientService;

		#region URL Constants

		private const string documentURLPrefix = "/document";
		/// <summary>
		/// Marks where the relative path starts inside the full URL handed to DownloadDocument.
		/// </summary>
		private const string downloadURLPrefix = "/download";

		#endregion
		
		public DocumentService( ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, IRestClientService restClientService)
		{
			logger = loggerFactory.GetLogger( this.GetType().Name);
			this.mapper = mapper;
			this.restClientService = restClientService;
		}
		
		/// <summary>
		/// Sends the metadata and the file as one POST, and only status 200 counts as success. The
		/// body is then deserialized into the created DocumentDTO. Unlike the other methods here, a
		/// failure is logged and then rethrown to the caller rather than turned into a default
		/// value.
		/// </summary>
		public DocumentDTO CreateDocument(FileInfo file, CreateDocumentDTO data)
		{
			try
			{			
				var response = restClientService.SendRequestWithFileAndAPIAuthorization(string.Format("{0}/createdocument", documentURLPrefix), Method.POST, data, file);

				if (response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception(string.Format("CreateDocument request failed with status {0}: {1}", response.StatusCode, response.ReasonPhrase));
				}
				
				return JsonConvert.DeserializeObject<DocumentDTO>( response.Content.ReadAsStringAsync().Result);
			}
			catch (Exception ex)
			{
				logger.Debug(string.Format("Failed to create document for tax entity ID = {0}.", data.TaxEntity_ID), ex);
				throw ex;
			}
		}

		/// <summary>
		/// Returns every document from the API. On any status other than 200, or on any error, it
		/// returns an empty list, so an empty result can mean either that there are no documents or
		/// that the call failed.
		/// </summary>
		public List<DocumentDTO> GetAllDocuments()
		{
			try
			{
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/getalldocuments", documentURLPrefix), Method.GET, null);

				if( response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception( string.Format( "GetAllDocuments request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return JsonConvert.DeserializeObject<IEnumerable<DocumentDTO>>( response.Content).ToList();
			}
			catch( Exception ex)
			{
				logger.Debug( "Failed to get all documents.", ex);
				return new List<DocumentDTO>();
			}
		}

		/// <summary>
		/// Same flow and the same empty-list fallback as GetAllDocuments, but against the
		/// getnewdocuments endpoint.
		/// </summary>
		public List<DocumentDTO> GetNewDocuments()
		{
			try
			{
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/getnewdocuments", documentURLPrefix), Method.GET, null);

				if (response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception(string.Format("GetAllDocuments request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return JsonConvert.DeserializeObject<IEnumerable<DocumentDTO>>(response.Content).ToList();
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to get all documents.", ex);
				return new List<DocumentDTO>();
			}
		}

		/// <summary>
		/// The tax entity ID goes into the query string; for example, ID 42 gives
		/// /document/getall/?taxEntityID=42.
		/// </summary>
		public List<DocumentDTO> GetAllDocuments( int taxEntityID)
		{
			try
			{
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization(string.Format("{0}/getall/?taxEntityID={1}", documentURLPrefix, taxEntityID), Method.GET, null);

				if( response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception( string.Format( "GetAll request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}
				
				return JsonConvert.DeserializeObject<IEnumerable<DocumentDTO>>( response.Content).ToList();
			}
			catch( Exception ex)
			{
				logger.Debug( string.Format( "Failed to get all documents for tax entity ID = {0}.", taxEntityID), ex);
				return new List<DocumentDTO>();
			}
		}

		/// <summary>
		/// If the URL contains no "/download", IndexOf returns -1 and Substring throws, so the
		/// method logs and returns null. It also returns null for any non-200 status. Callers must
		/// therefore check for null before reading.
		/// </summary>
		public Stream DownloadDocument( string downloadURL)
		{
			try
			{
				// CalcClient2 returns full URL but we need only the part starting at "/download"
				var encodedURL = downloadURL.Substring( downloadURL.IndexOf( downloadURLPrefix));

				HttpResponseMessage response = restClientService.DownloadDataWithAPIAuthorization( encodedURL);

				if( response.StatusCode != System.Net.HttpStatusCode.OK)
				{
					throw new Exception( string.Format( "Download request failed with status {0}: {1}", response.StatusCode, response.ReasonPhrase));
				}

				// Blocks on the asynchronous read and hands back the response content itself as
				// the stream.
				return response.Content.ReadAsStreamAsync().Result;
			}
			catch (Exception ex)
			{
				logger.Debug(string.Format("Failed to download document for URL = {0}.", downloadURL), ex);
				return null;
			}
		}

		/// <summary>
		/// Identifies the document by both its tax entity ID and its document ID in a
		/// GetDocumentDTO body. Status 200 or 204 means success.
		/// </summary>
		public bool DeleteDocument( int taxEntityID, int documentID)
		{
			try
			{
				GetDocumentDTO document = new GetDocumentDTO()
				                        {
				                        	TaxEntity_ID = taxEntityID,
				                        	Document_ID = documentID
				                        };
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/deletedocument", documentURLPrefix), Method.DELETE, document);

				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{					
					return true;
				}

				throw new Exception( string.Format( "DeleteDocument request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch (Exception ex)
			{
				logger.Debug( "Failed to delete document.", ex);
				return false;
			}			
		}
		
		/// <summary>
		/// Sends the replacement file together with the update data as a PUT. Returns true on 200
		/// or 204; any other status or error is logged and returns false.
		/// </summary>
		public bool UpdateDocument( FileInfo file, UpdateDocumentDTO data)
		{
			try
			{				
				var response = restClientService.SendRequestWithFileAndAPIAuthorization(string.Format("{0}/updatedocument", documentURLPrefix), Method.PUT, data, file);
			
				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{
					return true;
				}

				throw new Exception(string.Format("UpdateDocument request failed with status {0}: {1}", response.StatusCode, response.ReasonPhrase));
			}
			catch (Exception ex)
			{
				logger.Debug(string.Format("Failed to update document for document ID = {0}.", data.ID), ex);
				return false;
			}
		}

		/// <summary>
		/// Changes only the document's details, and no file is sent. Unlike the other updates, it
		/// accepts only status 204, so a 200 reply is treated as a failure and returns false.
		/// </summary>
		public bool UpdateDocumentDetails(UpdateDocumentDetailsDTO data)
		{
			try
			{
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization(string.Format("{0}/updatedocumentdetails", documentURLPrefix), Method.PUT, data);

				if (response.StatusCode == HttpStatusCode.NoContent)
				{
					return true;
				}

				throw new Exception(string.Format("UpdateDocumentDetails request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch (Exception ex)
			{
				logger.Debug(string.Format("Failed to update document details for portal document with ID: {0}.", data.Document_ID), ex);
				return false;
			}
		}
	}
}
