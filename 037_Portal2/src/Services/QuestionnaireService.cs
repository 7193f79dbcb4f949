/*
 * Sends questionnaires to the remote API, either as a preview or as a remote questionnaire with a
 * list of recipients. Both paths first call Serialize. Serialize reads questions, choices,
 * questionnaire records and links from the local database service. It builds one JSON document
 * holding the requested questionnaire and every questionnaire reachable through its links.
 * Failures are logged at Debug level and rethrown to the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using PortalServiceModel.ViewModels;
using RestSharp;

namespace Portal2.Services
{
	public class QuestionnaireService : IQuestionnaireService
	{
		private readonly ILog logger;
		private readonly IRestClientService restClientService;
		private readonly ILinqlayerDBService linqlayerDBService;

		#region URL Constants

		private const string questionnaireURLPrefix = "/questionnaire";

		#endregion

		public QuestionnaireService( ILoggerFactoryAdapter loggerFactory, IRestClientService restClientService, ILinqlayerDBService linqlayerDBService)
		{
			logger = loggerFactory.GetLogger( this.GetType().Name);
			this.restClientService = restClientService;
			this.linqlayerDBService = linqlayerDBService;
		}

		/// <summary>
		/// Throws QuestionnaireNotFoundException when serialization yields a blank string. On
		/// status 200, the response body is read as a JSON string and returned.
		/// </summary>
		public string CreateQuestionnairePreview( int questionnaireID)
		{
			try
			{
				string serializedData = this.Serialize( questionnaireID);

				if( string.IsNullOrWhiteSpace( serializedData))
				{
					throw new QuestionnaireNotFoundException( questionnaireID);
				}

				var questionnaire = new CreateQuestionnairePreviewDTO()
				                    {
										SerializedData = serializedData
				                    };

				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/createquestionnairepreview", questionnaireURLPrefix), Method.POST, questionnaire);

				if( response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception( string.Format( "CreateQuestionnairePreview request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return JsonConvert.DeserializeObject<string>( response.Content);
			}
			catch( Exception ex)
			{
				logger.Debug( string.Format( "Failed to create questionnaire preview for ID = {0}.", questionnaireID), ex);
				throw ex;
			}
		}

		/// <summary>
		/// Posts the serialized questionnaire together with the recipient list. Only status 200
		/// succeeds, and the returned list holds one entry per item in the response body.
		/// </summary>
		public List<RemoteQuestionnaireRequestResponseDTO> CreateRemoteQuestionnaire( int questionnaireID, List<CreateRemoteQuestionnaireRecipientDTO> recipientsInfo)
		{
			try
			{
				string serializedData = this.Serialize( questionnaireID);

				var remoteQuestionnaire = new CreateRemoteQuestionnaireDTO()
				                    {
										Questionnaire = serializedData,
										Recipients = recipientsInfo
				                    };

				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/createremotequestionnaireandrequests", questionnaireURLPrefix), Method.POST, remoteQuestionnaire);

				if (response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception(string.Format("CreateRemoteQuestionnaireAndRequests request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return JsonConvert.DeserializeObject<IEnumerable<RemoteQuestionnaireRequestResponseDTO>>(response.Content).ToList();
			}
			catch (Exception ex)
			{
				logger.Debug(string.Format("Failed to create remote questionnaire for ID = {0}.", questionnaireID), ex);
				throw ex;
			}
		}	

		/// <summary>
		/// Walks the link graph breadth first. LinkedQuestionnaireIDs serves as both the queue and
		/// the visited set, and the for loop rereads Count, so IDs appended during the walk are
		/// processed too. For example, if 5 links to 7 and 7 links back to 5, starting at 5 gives
		/// [5, 7], and the output holds two entries, 5 then 7. All questions and choices are loaded
		/// once up front and then filtered per questionnaire.
		/// </summary>
		private string Serialize( int questionnaireID)
		{
			List<int> LinkedQuestionnaireIDs = new List<int>{ questionnaireID};
			StringBuilder data = new StringBuilder( "{\"questionnaires\":[");

			var allQuestions = linqlayerDBService.GetQuestions();
			var allChoices = linqlayerDBService.GetChoices();
			for( int i = 0; i < LinkedQuestionnaireIDs.Count; i++)
			{
				int currentQuestionnaireID = LinkedQuestionnaireIDs[ i];
				// Every link is serialized, also to ones already queued; the check below keeps
				// cycles from re-adding a questionnaire.
				IEnumerable<QuestionnaireLinkDetails> links = linqlayerDBService.GetQuestionnaireLinks( currentQuestionnaireID)
				                                                                 .ToList();

				foreach( QuestionnaireLinkDetails link in links)
				{
					if( !LinkedQuestionnaireIDs.Contains( link.LinkedQuestionnaireID))
					{
						LinkedQuestionnaireIDs.Add( link.LinkedQuestionnaireID);
					}
				}

				// Build questions, choices collections and serialzed string
				QuestionnaireObject questionnaire = linqlayerDBService.GetQuestionnaire( currentQuestionnaireID);
				IEnumerable<QuestionObject> questions = null;
				IEnumerable<ChoiceObject> choices = null;
				
				// Collects the IDs of the choices attached to each selected question; these IDs
				// then select the matching rows from allChoices.
				List<int> questionIDs = new List<int>();
				// A questionnaire that is not found adds nothing to the output, even though its
				// links have already been queued.
				if( questionnaire != null)
				{					
					questions = allQuestions.Where( x => questionnaire.Questions.Any( y => y.ID == x.ID)).ToList();
					foreach( QuestionObject question in questions)
					{
						questionIDs.AddRange( question.Choices.Select( x => x.ID));						
					}
					choices = allChoices.Where( x => questionIDs.Contains( x.ID)).ToList();
					
					// Each entry is an object with links, choices, questions and questionnaire
					// members, each serialized with Json.NET.
					data.Append( "{\"links\":");
					data.Append( JsonConvert.SerializeObject( links) + ",");
					data.Append( "\"choices\":" + JsonConvert.SerializeObject( choices) + ",");
					data.Append( "\"questions\":" + JsonConvert.SerializeObject( questions) + ",");
					data.Append( "\"questionnaire\":" + JsonConvert.SerializeObject( questionnaire) + "}");

					//Adding comma to all except for the last serialized questionnaire
					if( i != LinkedQuestionnaireIDs.Count - 1)
					{
						data.Append( ",");
					}
				}
			}
			// The comma check inside the loop uses the count at that moment. If later queued
			// questionnaires are not found and add nothing, a comma is left at the end, and this
			// step removes it before the array is closed.
			if( data[ data.Length - 1] == ',')
				data.Length--;
			data.Append( "]}");
			return data.ToString();
		}
	}
}
