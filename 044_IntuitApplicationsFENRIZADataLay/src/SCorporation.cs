/*
 * Holds the stored fields of one S-corporation return as a flat TaxModule subclass of
 * auto-properties, built the same way as Partnership. The module type is a constant getter, Id and
 * Client override long base members, and the remaining members are nullable longs, nullable
 * decimals and strings followed by a virtual Client reference. Nothing here derives or checks a
 * value, so every field holds exactly what was last assigned. Several fields share names with
 * Partnership but are declared here on their own, and the two sets differ in a few members.
 */
using System.ComponentModel.DataAnnotations;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;
using Client = Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Client;


namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    /// <summary>
    /// Used to store S-Corporation specific return fields
    /// </summary>
    public class SCorporation : TaxModule
    {
        /// <summary>
        /// Constant getter returning TaxModuleEnum.eSCorporation, the value that separates this
        /// module from Partnership when both are held as TaxModule.
        /// </summary>
        public override TaxModuleEnum TaxModuleType { get { return TaxModuleEnum.eSCorporation; } }
        /// <summary>
        /// Overridden long auto-property; it reads 0 on a new instance until assigned.
        /// </summary>
        public override long Id { get; set; }
        /// <summary>
        /// Plain long, separate from the Client1 reference below; setting either leaves the other
        /// as it was.
        /// </summary>
        public override long Client { get; set; }
        public string Xx { get; set; }
        /// <summary>
        /// Nullable long block: an unset field is null and a field set to 0 is 0, so HasValue
        /// separates unset from zero; fractional numbers cannot be stored.
        /// </summary>
        public long? F120s1l1a { get; set; }
        public long? F120s1l1b { get; set; }
        public long? F120s1l2 { get; set; }
        public long? F120s1l3 { get; set; }
        public long? F120s1l4 { get; set; }
        public long? F120s1l5 { get; set; }
        public long? F120s1l6 { get; set; }
        public long? F120s1l7 { get; set; }
        public long? F120s1l8 { get; set; }
        public long? F120s1l11 { get; set; }
        public long? F120s1l12 { get; set; }
        public long? F120s1l13 { get; set; }
        /// <summary>
        /// These three are declared in the order 14c, 14b, 14a; they are independent properties, so
        /// code that refers to them by name is unaffected by that order.
        /// </summary>
        public long? F120s1l14c { get; set; }
        public long? F120s1l14b { get; set; }
        public long? F120s1l14a { get; set; }
        public long? F120s1l15 { get; set; }
        public long? F120s1l16 { get; set; }
        public long? F120s1l17 { get; set; }
        public long? F120s1l18 { get; set; }
        public long? F120s1l19 { get; set; }
        public long? F120s1l20 { get; set; }
        public long? F120s1l23a { get; set; }
        public long? F120s1l23b { get; set; }
        public long? F120s1l23c { get; set; }
        /// <summary>
        /// F20s3l1tmp keeps the spelling shown, without the F120s3 prefix its neighbours use, so
        /// code that builds these names from that prefix will not reach it.
        /// </summary>
        public long? F20s3l1tmp { get; set; }
        public long? F120s3l2 { get; set; }
        public long? F120s3l3c { get; set; }
        public long? F120s3l4a { get; set; }
        public long? F120s3l4b { get; set; }
        public long? F120s3l4c { get; set; }
        public long? F120s3l4d { get; set; }
        public long? F120s3l4e { get; set; }
        public long? F120s3l5a { get; set; }
        public long? F120s3l6a { get; set; }
        public long? F120s3l8a { get; set; }
        public long? F120s3l7a { get; set; }
        public long? F120s3l11g { get; set; }
        public long? F120s3l10g { get; set; }
        public long? F120s3l12c { get; set; }
        public long? F120s3l12d { get; set; }
        public long? F120s3l12e { get; set; }
        public long? F120s3l13g { get; set; }
        public long? F120s3l15c { get; set; }
        public long? F120s3l14a { get; set; }
        public long? F120s3l14b { get; set; }
        public long? F120s3l14c { get; set; }
        public long? F120s3l17a { get; set; }
        public long? F120s3l18a { get; set; }
        public long? F120s3l19a { get; set; }
        public long? F120s3l20a { get; set; }
        public long? F120s3l22a { get; set; }
        public long? F120s3l23a { get; set; }
        /// <summary>
        /// None of these setters checks a range, so negative values and anything up to
        /// long.MaxValue are kept as given.
        /// </summary>
        public long? F120s4el1 { get; set; }
        public long? F120s4el2b { get; set; }
        public long? F120s4el3 { get; set; }
        public long? F120s4el4 { get; set; }
        public long? F120s4el5 { get; set; }
        public long? F120s4el6 { get; set; }
        public long? F120s4el7 { get; set; }
        public long? F120s4el8 { get; set; }
        public long? F120s4el9 { get; set; }
        public long? F120s4e10b { get; set; }
        public long? F120s4e11b { get; set; }
        public long? F120s4el12 { get; set; }
        public long? F120s4e13b { get; set; }
        public long? F120s4el14 { get; set; }
        public long? F120s4el15 { get; set; }
        public long? F120s4el16 { get; set; }
        public long? F120s4el17 { get; set; }
        public long? F120s4el18 { get; set; }
        public long? F120s4el19 { get; set; }
        public long? F120s4el20 { get; set; }
        public long? F120s4el21 { get; set; }
        public long? F120s4el22 { get; set; }
        public long? F120s4el23 { get; set; }
        public long? F120s4el24 { get; set; }
        public long? F120s4nl25 { get; set; }
        public long? F120s4el26 { get; set; }
        public long? F120s4el27 { get; set; }
        public long? F120s4m11 { get; set; }
        /// <summary>
        /// From here strings and decimal? values take over; decimal? keeps fractions such as 0.075
        /// exactly, and null still means unset.
        /// </summary>
        public string Spsinvoice { get; set; }
        public string Spsfdesc { get; set; }
        public decimal? Spsflat { get; set; }
        public decimal? Spseffee { get; set; }
        public decimal? Spsflatot { get; set; }
        /// <summary>
        /// Four numbered groups of a string and three decimal? values; no member links them, so
        /// setting Spshrrat1 and Spshour1 leaves Spshchrg1 as it was until it is set separately.
        /// </summary>
        public string Spshrdes1 { get; set; }
        public decimal? Spshrrat1 { get; set; }
        public decimal? Spshour1 { get; set; }
        public decimal? Spshchrg1 { get; set; }
        public string Spshrdes2 { get; set; }
        public decimal? Spshrrat2 { get; set; }
        public decimal? Spshour2 { get; set; }
        public decimal? Spshchrg2 { get; set; }
        public string Spshrdes3 { get; set; }
        public decimal? Spshrrat3 { get; set; }
        public decimal? Spshour3 { get; set; }
        public decimal? Spshchrg3 { get; set; }
        public string Spshrdes4 { get; set; }
        public decimal? Spshrrat4 { get; set; }
        public decimal? Spshour4 { get; set; }
        public decimal? Spshchrg4 { get; set; }
        /// <summary>
        /// Spshours, Spssubtot and the fields after the groups are plain settable values, so they
        /// change only when assigned, not when a group field changes.
        /// </summary>
        public decimal? Spshours { get; set; }
        public decimal? Spsfeehr { get; set; }
        public string Spsforms { get; set; }
        public decimal? Spsfeefrm { get; set; }
        public string Spsmiscadj { get; set; }
        public decimal? Spsmistot { get; set; }
        public decimal? Spssubtot { get; set; }
        public string Spsdisdes { get; set; }
        public decimal? Spsdiscp { get; set; }
        public decimal? Spsdisc { get; set; }
        public decimal? Spsstaxrt { get; set; }
        public decimal? Spsstaxam { get; set; }
        public decimal? Spstfees { get; set; }
        public decimal? Spslyfee { get; set; }
        public string Spsprepay { get; set; }
        public decimal? Spsprepaid { get; set; }
        /// <summary>
        /// These I-prefixed fields share names and types with Partnership but are declared again
        /// here, so changing one class does not change the other; Iefvouch exists only in this
        /// class.
        /// </summary>
        public long? Iefdo { get; set; }
        public string Icuryear { get; set; }
        public string Inxtyear { get; set; }
        public string Iefnotax { get; set; }
        public long? Iefref { get; set; }
        public long? Iefvouch { get; set; }
        public string Iefdate { get; set; }
        public long? Iefdwp { get; set; }
        public long? Iefappes { get; set; }
        public long? Iefddep { get; set; }
        public long? Iefddno { get; set; }
        public long? Iefdirdb { get; set; }
        public string Iefacct { get; set; }
        public long? Iefckdeb { get; set; }
        public string Iefdebdt { get; set; }
        /// <summary>
        /// K1 fields are strings, so digit text such as K1zip keeps its leading zeros.
        /// </summary>
        public string K1name { get; set; }
        public string K1ssn { get; set; }
        public string K1add1 { get; set; }
        public string K1add2 { get; set; }
        public string K1city { get; set; }
        public string K1state { get; set; }
        public string K1zip { get; set; }
        public string Spssalutat { get; set; }
        public string Sps1120s { get; set; }
        public string Spsprod { get; set; }
        public string Spsk1form { get; set; }
        /// <summary>
        /// Spsletterd, Spscrtaxyr and Spsnxtaxyr are strings, so dates and years are stored as text
        /// with no parsing or format check.
        /// </summary>
        public string Spsletterd { get; set; }
        public string Spsdba { get; set; }
        public string Spsaddr { get; set; }
        public string Spsextn { get; set; }
        public string Spsfax { get; set; }
        public string Spsemail { get; set; }
        public string Spscrtaxyr { get; set; }
        public string Spsnxtaxyr { get; set; }
        /// <summary>
        /// Spsfyendmo is long?, so nothing here limits it to a range; any long, or null, is
        /// accepted.
        /// </summary>
        public long? Spsfyendmo { get; set; }
        public string Spsshortbe { get; set; }
        public string Spsshorten { get; set; }
        public long? Spsoverpmt { get; set; }
        public string Spsbtirs { get; set; }
        public string Spsbt { get; set; }
        public string Spsbt2 { get; set; }
        public string Spsbt4 { get; set; }
        public string Spsextadd { get; set; }
        public string Spsextadd2 { get; set; }
        public string Spsextadd3 { get; set; }
        public string Spsextadd4 { get; set; }
        public string Sps2553adr { get; set; }
        public string Sps2553ad2 { get; set; }
        public string Sps2553ad3 { get; set; }
        public string Sps2553ad4 { get; set; }
        public string Spsf966ad1 { get; set; }
        public string Spsf966ad2 { get; set; }
        public string Spsf966ad3 { get; set; }
        public string Spsf966ad4 { get; set; }
        public string Spsci { get; set; }
        public string Spscal1 { get; set; }
        public string Spscal2 { get; set; }
        public string Spscal3 { get; set; }
        public string Spsdate3 { get; set; }
        /// <summary>
        /// A short run of long? values among the string fields, with the same null-versus-zero
        /// rule.
        /// </summary>
        public long? Spsl21 { get; set; }
        public long? Spsl22c { get; set; }
        public long? Spsl24 { get; set; }
        public long? Spsl25 { get; set; }
        public long? Spsl26 { get; set; }
        public long? Spsl27c { get; set; }
        public long? Spsl27 { get; set; }
        public string Spstitl { get; set; }
        public string Spspdate { get; set; }
        public string Spsbxex { get; set; }
        public string Spsptel { get; set; }
        public string Spsfrmn { get; set; }
        public string Spspein { get; set; }
        public string Spsfrm2 { get; set; }
        public string Spsfrma { get; set; }
        public string Spsfst { get; set; }
        public string Spslinezip { get; set; }
        /// <summary>
        /// Firm contact strings accept any text, including empty strings, which callers must test
        /// for separately from null.
        /// </summary>
        public string Firmphone { get; set; }
        public string Firmfax { get; set; }
        public string Firmemail { get; set; }
        /// <summary>
        /// Status fields match Partnership's by name and type, except that this class has no
        /// Statusdate and ends instead with a separate Date string.
        /// </summary>
        public string Clstatus { get; set; }
        public string Clnumber { get; set; }
        public string Fstatl1 { get; set; }
        public string Appttime { get; set; }
        public string Fstatl2 { get; set; }
        public string Fstatl2a { get; set; }
        public string Fstatl3 { get; set; }
        public string Fstatl4 { get; set; }
        public string Fstatl5 { get; set; }
        public string Fstatl6 { get; set; }
        public string Fstatl7 { get; set; }
        public string Fstatl8 { get; set; }
        public string Fstatl9 { get; set; }
        public string Fstatl10 { get; set; }
        public string Fstatl11 { get; set; }
        public string Fstatl12 { get; set; }
        public string Fstatl13 { get; set; }
        public string Efsign { get; set; }
        public string Fstatlef { get; set; }
        public string Fstatl14 { get; set; }
        /// <summary>
        /// Amtbill and the Bill fields are long?; a decimal amount has to be cast by the caller,
        /// and that cast drops the fraction, e.g. 150.75 becomes 150.
        /// </summary>
        public long? Amtbill { get; set; }
        public string Fstatl15 { get; set; }
        public string Fstatl16 { get; set; }
        public string Fstatoth { get; set; }
        public long? Bill1998 { get; set; }
        public long? Bill1999 { get; set; }
        public long? Bill2000 { get; set; }
        /// <summary>
        /// Date is a string, so its format is whatever the caller writes.
        /// </summary>
        public string Date { get; set; }

        /// <summary>
        /// Virtual reference to a Client object, null on a new instance until assigned or loaded;
        /// it is independent of the long Client property in this class.
        /// </summary>
        public virtual Client Client1 { get; set; }
    }
}
