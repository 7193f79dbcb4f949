' Invoice kinds and print settings that 047 ReportsGenerator lays invoices out by.
Partial Public Class InvoiceManager
    Public Enum InvoiceType
        None = 0
        FullInvoice = 1
        PartialInvoice = 2
        SummaryInvoice = 3
        DateInvoice = 4
        CustomInvoice = 5
        LegalLetter = 6
        BillingDetail = 7
        StaffFullInvoice = 8
        StaffPartialInvoice = 9
        StaffBillingDetail = 10
        WorkCode = 11
        [Date] = 12
        Consultant = 13
        Matter = 14
        Shareholder = 15
        Disbursement = 16
    End Enum

    Public Enum InvoiceDetailLevel
        SummaryOnly = 0
        SummaryDetail = 1
        SummaryLineItem = 2
        PartialLineItem = 3
        FullLineItem = 4
        Detail = 5
        DateOnly = 6
    End Enum

    Public Enum FooterSize
        Standard = 0
        Small = 1
        Medium = 2
        Large = 3
        Larger = 4
        Larger2 = 5
        Larger3 = 6
    End Enum

    Public Enum PageMargin
        None = 0
        Large = 1
        ExtraLarge = 2
    End Enum
End Class
