/*
 * Event arguments carrying the clicked series point as a string.
 */
using System;

public class SeriesPointClickedEventArgs : EventArgs
{
    public string SeriesPoint { get; set; }
}
