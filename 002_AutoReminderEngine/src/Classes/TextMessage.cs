/*
 * Holds a sender number, a from number and the message text for one text message.
 */
namespace AutoReminderEngine.Classes
{
    class TextMessage
    {
        public string NumSender { get; set; }
        public string NumFrom { get; set; }
        public string TextData { get; set; }
    }
}
