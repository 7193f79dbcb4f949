/*
 * Item record with its type from the Helpers ItemType enum, income and expense account references,
 * unit price, Taxable and Active flags, and a SyncToken kept alongside Id.
 */
using QuickBooksOnline.Helpers;

namespace QuickBooksOnline.DTO
{
    public class ItemDTO
    {
        public string Id { get; set; }
        public string Name { get; set; }
        public ItemType Type { get; set; }
        public QBOReferenceTypeDTO ExpenseAccountRef { get; set; }
        public QBOReferenceTypeDTO IncomeAccountRef { get; set; }
        public double UnitPrice { get; set; }
        public string SyncToken { get; set; }
        public string Sku { get; set; }
        public bool Taxable { get; set; }
        public bool Active { get; set; }
    }
}
