/*
 * Defines the Fiduciary record as a TaxModule subclass that stores one client's values as plain
 * auto-properties, with no calculation or validation. The overridden Id and Client members hold
 * the row key and the owning client's key, while Client1 carries the linked Client object. Its
 * structure mirrors the Exempt class: a fee block with numbered groups, an identically named run
 * of fields from Iefdo through Inoef, status strings, per-year values and a fixed TaxModuleType,
 * here eFiduciary. Values are mostly nullable Int64 or Decimal, with dates kept as strings, so
 * null means unset and each writer must keep totals consistent itself.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;
using System;
using System.ComponentModel.DataAnnotations;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    /// <summary>
    /// Only Id, Client and TaxModuleType override TaxModule members, and everything else is
    /// declared on this class alone.
    /// </summary>
    public class Fiduciary : TaxModule
    {
        /// <summary>
        /// The overridden auto-property keeps its own backing field, so TaxModule.Id and
        /// Fiduciary.Id read the same value.
        /// </summary>
        public override Int64 Id { get; set; }
        /// <summary>
        /// Holds the owning client's numeric key, separate from the Client1 object, and nothing
        /// synchronises the two.
        /// </summary>
        public override Int64 Client { get; set; }
        public String Xx { get; set; }
        public String Fifdeath { get; set; }
        /// <summary>
        /// The income and expense lines are nullable whole numbers, so null means unset while zero
        /// is an entered value.
        /// </summary>
        public Int64? Intinc { get; set; }
        public Int64? Divinc { get; set; }
        public Int64? Businc { get; set; }
        public Int64? Capgain { get; set; }
        public Int64? Rents { get; set; }
        public Int64? Farm { get; set; }
        public Int64? Ordgain { get; set; }
        public Int64? Othinc { get; set; }
        /// <summary>
        /// Totinc, Totexp, Totdeds and similar fields are stored rather than summed, so editing
        /// Intinc does not change Totinc unless the writer updates it too.
        /// </summary>
        public Int64? Totinc { get; set; }
        public Int64? Intexp { get; set; }
        public Int64? Taxes { get; set; }
        public Int64? Fidfees { get; set; }
        public Int64? Charity { get; set; }
        public Int64? Attnyfee { get; set; }
        public Int64? Dednotsubj { get; set; }
        public Int64? Totexp { get; set; }
        public Int64? Adjtotinc { get; set; }
        public Int64? Incdistded { get; set; }
        public Int64? Esttaxded { get; set; }
        public Int64? Exemption { get; set; }
        public Int64? Totdeds { get; set; }
        public Int64? Taxinc { get; set; }
        public Int64? Tottax { get; set; }
        public Int64? Estpymnts { get; set; }
        public Int64? Esttobenes { get; set; }
        public Int64? Taxwext { get; set; }
        public Int64? Fitwith { get; set; }
        public Int64? Totpaymnts { get; set; }
        public Int64? Esttaxpen { get; set; }
        public Int64? Taxdue { get; set; }
        public Int64? Overpymnt { get; set; }
        public Int64? Credites { get; set; }
        public Int64? Taxrefund { get; set; }
        public Int64? Dni { get; set; }
        public Int64? Acctinc { get; set; }
        public Int64? Curdistr { get; set; }
        public Int64? Othdistr { get; set; }
        public Int64? Totdistr { get; set; }
        public Int64? Taxexinc { get; set; }
        public Int64? Incdistrde { get; set; }
        public Int64? Tax { get; set; }
        public Int64? Othtax { get; set; }
        public Int64? Altmintax { get; set; }
        public Int64? Buscredit { get; set; }
        public Int64? Altmincred { get; set; }
        public Int64? Totcredit { get; set; }
        public Int64? Recap4255 { get; set; }
        public Int64? Recap8611 { get; set; }
        public Int64? Hholdtax { get; set; }
        /// <summary>
        /// This fee block has the same shape and types as the Tee-prefixed block in Exempt, using a
        /// Fif prefix, so code handling both must address each class's names separately.
        /// </summary>
        public String Fifinvoice { get; set; }
        public String Fiffdesc { get; set; }
        public Decimal? Fifflat { get; set; }
        public Decimal? Fifeffee { get; set; }
        public Decimal? Fifflatot { get; set; }
        /// <summary>
        /// Each of the four numbered groups is one string followed by three nullable decimals, and
        /// a fifth would need four new properties.
        /// </summary>
        public String Fifhrdes1 { get; set; }
        public Decimal? Fifhrrat1 { get; set; }
        public Decimal? Fifhour1 { get; set; }
        public Decimal? Fifhchrg1 { get; set; }
        public String Fifhrdes2 { get; set; }
        public Decimal? Fifhrrat2 { get; set; }
        public Decimal? Fifhour2 { get; set; }
        public Decimal? Fifhchrg2 { get; set; }
        public String Fifhrdes3 { get; set; }
        public Decimal? Fifhrrat3 { get; set; }
        public Decimal? Fifhour3 { get; set; }
        public Decimal? Fifhchrg3 { get; set; }
        public String Fifhrdes4 { get; set; }
        public Decimal? Fifhrrat4 { get; set; }
        public Decimal? Fifhour4 { get; set; }
        public Decimal? Fifhchrg4 { get; set; }
        public Decimal? Fifhours { get; set; }
        public Decimal? Fiffeehr { get; set; }
        public String Fifforms { get; set; }
        public Decimal? Fiffeefrm { get; set; }
        public String Fifmiscadj { get; set; }
        public Decimal? Fifmistot { get; set; }
        public Decimal? Fifsubtot { get; set; }
        public String Fifdisdes { get; set; }
        public Decimal? Fifdiscp { get; set; }
        public Decimal? Fifdisc { get; set; }
        /// <summary>
        /// These are stored decimal values with no arithmetic here, so a rate of 0.08m and an
        /// amount field are not linked by any computation.
        /// </summary>
        public Decimal? Fifstaxrt { get; set; }
        public Decimal? Fifstaxam { get; set; }
        public Decimal? Fiftfees { get; set; }
        public Decimal? Fiflyfee { get; set; }
        public String Fifprepay { get; set; }
        public Decimal? Fifprepaid { get; set; }
        public String Fidname { get; set; }
        public String Infoaddr { get; set; }
        public String Infoextn { get; set; }
        public String Finfofax { get; set; }
        /// <summary>
        /// Only one set of K1 values fits per record, so more than one set cannot be stored in a
        /// single instance.
        /// </summary>
        public String K1ssn { get; set; }
        public String K1name { get; set; }
        public String K1add1 { get; set; }
        public String K1add2 { get; set; }
        /// <summary>
        /// From Iefdo through Inoef these match the same-named fields in Exempt by name and type,
        /// but they are declared separately, so TaxModule does not expose them.
        /// </summary>
        public Int64? Iefdo { get; set; }
        public String Icuryear { get; set; }
        public String Inxtyear { get; set; }
        public String Iefnotax { get; set; }
        public Int64? Iefref { get; set; }
        public Int64? Iefvouch { get; set; }
        public String Iefvnm { get; set; }
        public String Iv1addr { get; set; }
        public String Iv2addr { get; set; }
        public String Iv3addr { get; set; }
        public String Iv4addr { get; set; }
        public String Iefvdesc { get; set; }
        public String Iefdate { get; set; }
        public Int64? Iefdwp { get; set; }
        public Int64? Iefappes { get; set; }
        public Int64? Iefcheck { get; set; }
        public String Iefcdesc { get; set; }
        public String Iefccard { get; set; }
        public Int64? Iefddep { get; set; }
        public Int64? Iefddno { get; set; }
        public Int64? Iefdirdb { get; set; }
        public String Iefacct { get; set; }
        public Int64? Iefckdeb { get; set; }
        public String Iefdebdt { get; set; }
        public Int64? Inoef { get; set; }
        public String Fif1041 { get; set; }
        public String Fif1041es { get; set; }
        public String Fifprod { get; set; }
        public String Fifk1form { get; set; }
        public String Fifletterd { get; set; }
        public String Fifsalutat { get; set; }
        public Int64? Fifesttax { get; set; }
        public String Fifmainadd { get; set; }
        public String Fifmainad2 { get; set; }
        public String Fifmainad3 { get; set; }
        public String Fifmainad4 { get; set; }
        public String Fifaddra1 { get; set; }
        public String Fifaddra2 { get; set; }
        public String Fifaddra3 { get; set; }
        public String Fifadate { get; set; }
        public String Fifaddres1 { get; set; }
        public String Fifaddres2 { get; set; }
        public String Fifaddres3 { get; set; }
        public String Fifaddres4 { get; set; }
        public String Fif1041a { get; set; }
        public Int64? Fifest { get; set; }
        /// <summary>
        /// Fifvch1 to Fifvch4 and Estdate1 to Estdate4 are independent slots, and nothing ties a
        /// voucher value to the date with the same digit.
        /// </summary>
        public Int64? Fifvch1 { get; set; }
        public Int64? Fifvch2 { get; set; }
        public Int64? Fifvch3 { get; set; }
        public Int64? Fifvch4 { get; set; }
        /// <summary>
        /// The estimate dates are free-form strings, so comparing them compares text rather than
        /// calendar order.
        /// </summary>
        public String Estdate1 { get; set; }
        public String Estdate2 { get; set; }
        public String Estdate3 { get; set; }
        public String Estdate4 { get; set; }
        public String Estimate { get; set; }
        public String Fiffname { get; set; }
        public String Fiffadd { get; set; }
        public String Fiffcit { get; set; }
        public String Fiffst { get; set; }
        public String Fiffzip { get; set; }
        public String Firmphone { get; set; }
        public String Firmemail { get; set; }
        public String Firmfax { get; set; }
        public String Prepemail { get; set; }
        public String Prepphone { get; set; }
        public String Taxyear { get; set; }
        public String Fifnytaxyr { get; set; }
        public String Clstatus { get; set; }
        public String Clnumber { get; set; }
        /// <summary>
        /// The status lines are unconstrained strings, with Appttime and Efsign set between them in
        /// the same way.
        /// </summary>
        public String Fstatl1 { get; set; }
        public String Appttime { get; set; }
        public String Fstatl2 { get; set; }
        public String Fstatl2a { get; set; }
        public String Fstatl3 { get; set; }
        public String Fstatl4 { get; set; }
        public String Fstatl5 { get; set; }
        public String Fstatl6 { get; set; }
        public String Fstatl7 { get; set; }
        public String Fstatl8 { get; set; }
        public String Fstatl9 { get; set; }
        public String Fstatl10 { get; set; }
        public String Fstatl11 { get; set; }
        public String Fstatl12 { get; set; }
        public String Fstatl13 { get; set; }
        public String Efsign { get; set; }
        public String Fstatlef { get; set; }
        public String Fstatl14 { get; set; }
        /// <summary>
        /// Amtbill is whole-number while the Fif fee totals are decimals, so storing Fiftfees of
        /// 99.99m here after a cast gives 99.
        /// </summary>
        public Int64? Amtbill { get; set; }
        public String Fstatl15 { get; set; }
        public String Fstatl16 { get; set; }
        public String Fstatoth { get; set; }
        /// <summary>
        /// The years are fixed property names, so a further year needs a new property.
        /// </summary>
        public Int64? Bill1998 { get; set; }
        public Int64? Bill1999 { get; set; }
        public Int64? Bill2000 { get; set; }
        public String Date { get; set; }
        /// <summary>
        /// The virtual Client navigation defaults to null, and it is only filled when assigned or
        /// loaded, whatever value the Client key holds.
        /// </summary>
        public virtual Client Client1 { get; set; }
        /// <summary>
        /// Computed on every read with no setter, so every Fiduciary instance reports eFiduciary.
        /// </summary>
        public override TaxModuleEnum TaxModuleType => TaxModuleEnum.eFiduciary;
    }
}
