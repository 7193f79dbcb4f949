/*
 * Id plus client, record type and instance strings; internal setters mean only this assembly can
 * fill them.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs
{
    public class ClientEfilingRecType
    {
        #region Properties

        public long Id { get; internal set; }
        public string Clientid { get; internal set; }
        public string Rectype { get; internal set; }
        public string Instanceid { get; internal set; }

        #endregion
    }
}
