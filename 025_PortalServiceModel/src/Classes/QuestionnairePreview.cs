/*
 * Stores a firm's questionnaire preview as a raw JSON string, with a Guid string alongside the
 * integer ID.
 */
using PortalServiceModel.ViewModels;
using System;

namespace PortalServiceModel.Classes
{
    public class QuestionnairePreview
    {
        public int ID { get; set; }
        public long FirmAccountNumber { get; set; }
        public string Guid { get; set; }
        public string Json { get; set; }
    }
}
