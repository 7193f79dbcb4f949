/*
 * Declares creating a questionnaire preview, returned as a string, and sending a questionnaire to
 * a list of recipients, returning a list of response DTOs.
 */
using LinqLayer;
using PortalServiceModel.ViewModels;
using System.Collections.Generic;
using RestSharp;
using Newtonsoft.Json;
using NLog;
using System.Reflection.Emit;

namespace Portal2.Services
{
    public interface IQuestionnaireService
    {
        string CreateQuestionnairePreview(int questionnaireID);

        List<RemoteQuestionnaireRequestResponseDTO> CreateRemoteQuestionnaire(int questionnaireID, List<CreateRemoteQuestionnaireRecipientDTO> recipientsInfo);
    }

}
