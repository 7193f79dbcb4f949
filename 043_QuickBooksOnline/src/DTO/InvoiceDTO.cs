/*
 * Invoice header and lines as plain properties: Id and SyncToken identify the QuickBooks record,
 * Line holds the line items as a list, and BillAddr uses AddressDTO.
 */
using System;
using System.Collections.Generic;

namespace QuickBooksOnline.DTO
{
    public class InvoiceDTO
    {
        public string Id { get; set; }
        public string SyncToken { get; set; }
        public string DocNumber { get; set; }
        public DateTime TxnDate { get; set; }
        public List<InvoiceLineItemDTO> Line { get; set; }
        public QBOReferenceTypeDTO CustomerRef { get; set; }
        public AddressDTO BillAddr { get; set; }
        public string PrintStatus { get; set; }
        public QBOReferenceTypeDTO DepositToAccountRef { get; set; }
    }
}
