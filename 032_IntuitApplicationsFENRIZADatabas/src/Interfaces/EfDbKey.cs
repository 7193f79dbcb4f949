/*
 * Mutable set of key values: nullable check-box and mode codes plus a state code string.
 * RecordType and OtherFilingCheckBox have internal setters, so only this assembly can set them,
 * and because every long is nullable, keys that are not set stay null.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces
{
    /// <summary>
    /// this will contain all keys used at insertion time
    /// </summary>
    public class EfDbKey
    {
        #region Properties

        public long? ReturnCheckBox { get; set; }
        public long? FirstExtCheckBox { get; set; }
        public long? AmendedReturnBox { get; set; }
        public long? FirstPaymentCheckBox { get; set; }
        public long? SecondPaymentCheckBox { get; set; }
        public long? ThirdPaymentCheckBox { get; set; }
        public long? FourthPaymentCheckBox { get; set; }
        public string StateCode { get; set; }
        public long? ReturnMode { get; set; }
        public long? FbarCheckBox { get; set; }
        public long? FbarAmendedCheckBox { get; set; }
        public string RecordType { get; internal set; }
        public long? OtherFilingCheckBox { get; internal set; }

        #endregion
    }
}
