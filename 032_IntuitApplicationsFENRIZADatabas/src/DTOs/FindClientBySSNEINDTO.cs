/*
 * Lookup result pairing a client id with a nullable status indicator; setters are internal.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs
{
    public class FindClientBySSNEINDTO
    {
        #region Properties

        public string ClientId { get; internal set; }
        public long? StatusInd { get; internal set; }
        #endregion
    }
}
