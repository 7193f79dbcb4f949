/*
 * Pairs one questionnaire string with a list of recipients, each given as a name plus a local
 * contact ID.
 */
using System.Collections.Generic;

namespace PortalServiceModel.ViewModels
{
    public class CreateRemoteQuestionnaireDTO
    {
        public List<CreateRemoteQuestionnaireRecipientDTO> Recipients { get; set; }
        public string Questionnaire { get; set; }

        public CreateRemoteQuestionnaireDTO() { }
    }
}
