/*
 * Event arguments carrying three integer identifiers: EventID, EventTypeID and EmployeeID.
 */
using System;

public class CompletedActivityEventArgs : EventArgs
{
    public int EventID { get; set; }
    public int EventTypeID { get; set; }

    public int EmployeeID { get; set; }
}
