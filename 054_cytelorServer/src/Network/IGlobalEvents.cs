namespace cytelor.Server.Network
{
    /// <summary>
    /// Tells the desktop programs to reload what changed.
    /// </summary>
    public interface IGlobalEvents
    {
        void RefreshSchedule(int scheduleID);
        void RefreshTimeCard(int timeCardID);
        void RefreshContact(int contactID);
        void RefreshInvoice(int invoiceID);
        void RefreshBillingPayments();
        void RefreshTimeSheet();
    }
}
