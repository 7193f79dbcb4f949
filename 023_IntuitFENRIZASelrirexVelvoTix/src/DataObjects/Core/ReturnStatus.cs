/*
 * Plain data holder implementing IReturnStatus: a status id plus ReturnStatusUpdateDate and
 * ReturnStatusInitals, both kept as unvalidated text.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public class ReturnStatus : IReturnStatus
    {
        #region IReturnStatus
        public int ReturnStatusID { get; set; }

        public string ReturnStatusUpdateDate { get; set; }

        public string ReturnStatusInitals { get; set; }
        #endregion
    }
}
