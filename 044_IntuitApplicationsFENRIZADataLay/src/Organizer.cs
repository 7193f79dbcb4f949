/*
 * Concrete TaxModule for the organizer module. TaxModuleType is fixed to TaxModuleEnum.eOrganizer,
 * and Id and Client fill the abstract members as plain auto-properties. Apart from the nullable
 * long Ogmtdoc, every data member is a string. Members whose names suggest dates or times, such as
 * Appttime and Date, are therefore held as text, and any parsing or validation falls to the code
 * that reads them.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public class Organizer : TaxModule
    {
        /// <summary>
        /// The getter has no setter and no stored state, so every Organizer reports the same module
        /// type. Code holding only a TaxModule reference can use it to tell an Organizer apart.
        /// </summary>
        public override TaxModuleEnum TaxModuleType { get { return TaxModuleEnum.eOrganizer; } }
        public override long Id { get; set; }
        /// <summary>
        /// This is the numeric client key. C# does not allow two members with the same name, so the
        /// Client entity itself is exposed separately as Client1.
        /// </summary>
        public override long Client { get; set; }

        public string Xx { get; set; }
        public string Ostatl1 { get; set; }
        public string Ostatl2 { get; set; }
        public string Ostatl3 { get; set; }
        public string Appttime { get; set; }
        public string Ostatl4 { get; set; }
        public string Ostatl7 { get; set; }
        public string Ostatl8 { get; set; }
        public string Oclstatldt { get; set; }
        public string Ogmclfnme { get; set; }
        public string Ogmclname { get; set; }
        public string Ogmsalutt { get; set; }
        public string Ogmcladdr { get; set; }
        public string Ogmclcstz { get; set; }
        public string Ogmtpbirth { get; set; }
        public string Ogmspbirth { get; set; }
        public string Ogmtpwtele { get; set; }
        public string Ogmtpwext { get; set; }
        public string Ogmspwtele { get; set; }
        public string Ogmspwext { get; set; }
        public string Ogmtpctele { get; set; }
        public string Ogmspctele { get; set; }
        public string Ogmclfax { get; set; }
        public string Ogmtpfnme { get; set; }
        public string Ogmspfnme { get; set; }
        public string Ogmtpsalu { get; set; }
        public string Ogmspsalu { get; set; }
        public string Ogmtplast { get; set; }
        public string Ogmsplast { get; set; }
        public string Ogmcladd { get; set; }
        public string Ogmclapt { get; set; }
        public string Ogmclctry { get; set; }
        public string Ogmcdate { get; set; }
        public string Ogmspemail { get; set; }
        public string Ogmfrmnme { get; set; }
        public string Ogmprepnam { get; set; }
        public string Ogmfirmph { get; set; }
        public string Ogmpraddr { get; set; }
        public string Ogmprcity { get; set; }
        public string Ogmfax { get; set; }
        public string Ogmemail { get; set; }
        public string Ogmpemail { get; set; }
        public string Ogmctry { get; set; }
        public string Ogmfzip { get; set; }
        public string Ogmfcity { get; set; }
        public string Ogmfst { get; set; }
        public string Ogmprepph { get; set; }
        /// <summary>
        /// This is the only numeric data member. Null means no value is stored.
        /// </summary>
        public long? Ogmtdoc { get; set; }
        public string Ogmtpdod { get; set; }
        public string Ogmspdod { get; set; }
        public string Clstatus { get; set; }
        public string Date { get; set; }

        /// <summary>
        /// A virtual navigation to the Client entity, kept alongside the long Client value above.
        /// </summary>
        public virtual Client Client1 { get; set; }
    }
}
