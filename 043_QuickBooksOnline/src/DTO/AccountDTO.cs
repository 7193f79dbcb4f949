/*
 * Account id and name plus its AccountType from the Helpers namespace.
 */
using QuickBooksOnline.Helpers;

namespace QuickBooksOnline.DTO
{
    public class AccountDTO
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public AccountType AccountType { get; set; }
    }
}
