/*
 * Declares questionnaire operations: sending remote requests to recipients with per-recipient
 * results, serializing, getting a preview URL, and looking up the questionnaire for an entity
 * type.
 */
using PortalService.ServiceModel;
using System.Collections.Generic;

namespace cytelor.Business
{
    public interface IPortalQuestionnaireHandler
    {
        List<RemoteQuestionnaireRecipientCreationResult> SendRemoteQuestionnaireRequest(int questionnaireID, List<RemoteQuestionnaireRecipientInformation> contactInfo);
        string Serialize(int questionnaireID);
        string GetPreviewURL(int questionnaireID);
        int GetQuestionnaireForEntityType(int entityTypeID);
    }
}
