/*
 * Pairs a linked transaction's id with its transaction type, both as text.
 */
namespace QuickBooksOnline.DTO
{
    public class LinkedTxnDTO
    {
        public string TxnId { get; set; }
        public string TxnType { get; set; }
    }
}
