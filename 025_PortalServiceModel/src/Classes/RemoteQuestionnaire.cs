/*
 * Holds one questionnaire, its whole content kept in a single string.
 */
using PortalServiceModel.Interfaces;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Classes
{
    public class RemoteQuestionnaire
    {
        public int ID { get; set; }

        public string Questionnaire { get; set; }
    }
}
