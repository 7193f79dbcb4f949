/*
 * Plain data holder implementing IStatus, pairing a status name and numeric value with display
 * text and a date kept as a string.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public class Status : IStatus
    {
        #region IStatus

        public string StatusName { get; set; }

        public long StatusValue { get; set; }

        public string StatusText { get; set; }

        public string StatusDate { get; set; }

        #endregion
    }
}
