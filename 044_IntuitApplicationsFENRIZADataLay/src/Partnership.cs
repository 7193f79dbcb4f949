/*
 * Holds the stored fields of one partnership return as a flat set of auto-properties on a
 * TaxModule subclass. TaxModuleType is a getter-only constant, Id and Client override long members
 * of the base, and the rest are nullable longs, nullable decimals and strings, ending with a
 * virtual reference to a Client object. No member computes, validates or links one value to
 * another, so data goes in and out only through whatever code sets and reads these properties by
 * name. Many names and types recur in SCorporation, which declares them again on its own.
 */
using System.ComponentModel.DataAnnotations;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;
using Client = Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Client;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    /// <summary>
    /// Used to store Partnership specific return fields
    /// </summary>
    public class Partnership : TaxModule
    {
        /// <summary>
        /// Has only a getter that returns a constant, so every Partnership reports
        /// TaxModuleEnum.ePartnership and code holding a TaxModule can tell the kind of return from
        /// this value without a type test; the value cannot be assigned.
        /// </summary>
        public override TaxModuleEnum TaxModuleType { get { return TaxModuleEnum.ePartnership; } }
        /// <summary>
        /// Overrides a long member of TaxModule with a plain auto-property; because long is not
        /// nullable, a new instance reads 0 until it is set.
        /// </summary>
        public override long Id { get; set; }
        /// <summary>
        /// A long, not a reference; this class does not tie it to Client1, so setting one leaves
        /// the other unchanged.
        /// </summary>
        public override long Client { get; set; }
        /// <summary>
        /// String fields start as null on a new instance, and no setter in this class trims, checks
        /// length or rejects empty text, so whatever is assigned is kept as is.
        /// </summary>
        public string Returntype { get; set; }
        public string Country { get; set; }
        public string Fcontact { get; set; }
        public string Xx { get; set; }
        /// <summary>
        /// This long? block keeps null apart from zero: a field never set reads null with HasValue
        /// false, while one set to 0 reads 0 with HasValue true, so anything that sums these must
        /// decide how to treat null. Only whole numbers fit, so a fractional value has to be
        /// rounded or truncated by the caller first.
        /// </summary>
        public long? F10651l1a { get; set; }
        public long? F10651l1b { get; set; }
        public long? F10651l1c { get; set; }
        public long? F10651l2 { get; set; }
        public long? F10651l3 { get; set; }
        public long? F10651l4 { get; set; }
        public long? F10651l5 { get; set; }
        public long? F10651l6 { get; set; }
        public long? F10651l7 { get; set; }
        public long? F10651l8 { get; set; }
        public long? F10651l9 { get; set; }
        public long? F10651l10 { get; set; }
        public long? F10651l11 { get; set; }
        public long? F10651l12 { get; set; }
        public long? F10651l13 { get; set; }
        public long? F10651l14 { get; set; }
        public long? F10651l15 { get; set; }
        public long? F10651l16a { get; set; }
        public long? F10651l16b { get; set; }
        public long? F10651l16c { get; set; }
        public long? F10651l17 { get; set; }
        public long? F10651l18 { get; set; }
        public long? F10651l19 { get; set; }
        public long? F10651l20 { get; set; }
        public long? F10651l21 { get; set; }
        public long? F10651l22 { get; set; }
        /// <summary>
        /// Ptppdate and its neighbours are strings, so no date format is enforced and comparing two
        /// of them compares characters, not dates.
        /// </summary>
        public string Ptppdate { get; set; }
        public string Ptptmpn { get; set; }
        public string Ptptmph { get; set; }
        public string Ptpprep { get; set; }
        /// <summary>
        /// Same null-versus-zero rule as the block above; each name is its own property with no
        /// array or indexer behind it, so code that builds names from a pattern must match these
        /// spellings exactly, including F0653l14b.
        /// </summary>
        public long? F10653l1 { get; set; }
        public long? F10653l2 { get; set; }
        public long? F10653l3c { get; set; }
        public long? F10653l4 { get; set; }
        public long? F10653l5a1 { get; set; }
        public long? F10653l5a2 { get; set; }
        public long? F10653l5 { get; set; }
        public long? F10653l6a { get; set; }
        public long? F10653l6b { get; set; }
        public long? F10653l7 { get; set; }
        public long? F10653l8 { get; set; }
        public long? F10653l9a { get; set; }
        public long? F10653l9b { get; set; }
        public long? F10653l9c { get; set; }
        public long? F10653l10 { get; set; }
        public long? F10653l11 { get; set; }
        public long? F10653l13a { get; set; }
        public long? F10653l13b { get; set; }
        public long? F10653l13c { get; set; }
        public long? F10653l13d { get; set; }
        public long? F10653l14a { get; set; }
        public long? F0653l14b { get; set; }
        public long? F10653l14c { get; set; }
        public long? F10653l15a { get; set; }
        public long? F10653l15b { get; set; }
        public long? F10653l15c { get; set; }
        public long? F10653l15d { get; set; }
        public long? F10653l15e { get; set; }
        public long? F10653l15f { get; set; }
        public long? F10653l16b { get; set; }
        public long? F10653l16c { get; set; }
        public long? F10653l16d { get; set; }
        public long? F10653l16e { get; set; }
        public long? F10653l16f { get; set; }
        public long? F10653l16g { get; set; }
        public long? F10653l16h { get; set; }
        public long? F10653l16i { get; set; }
        public long? F10653l16j { get; set; }
        public long? F10653l16k { get; set; }
        /// <summary>
        /// Unlike its long? neighbours this member is a string, so it accepts any text and holds no
        /// number; arithmetic over the block has to skip or parse it.
        /// </summary>
        public string F0653l16l1 { get; set; }
        public long? F0653l16l2 { get; set; }
        public long? F10653l16m { get; set; }
        public long? F10653l17a { get; set; }
        public long? F10653l17b { get; set; }
        public long? F10653l17c { get; set; }
        public long? F10653l17d { get; set; }
        public long? F10653l17e { get; set; }
        public long? F10653l17f { get; set; }
        public long? F10653l18a { get; set; }
        public long? F10653l18b { get; set; }
        public long? F10653l18c { get; set; }
        public long? F10653l19a { get; set; }
        public long? F10653l19b { get; set; }
        public long? F10653l20a { get; set; }
        public long? F10653l20b { get; set; }
        /// <summary>
        /// Like every field here these long? values carry no computed relation to each other, so
        /// any sum among them is whatever the caller stored.
        /// </summary>
        public long? F10654l1 { get; set; }
        public long? F10654l1d { get; set; }
        public long? F10654l2bd { get; set; }
        public long? F10654l3d { get; set; }
        public long? F10654l4d { get; set; }
        public long? F10654l5d { get; set; }
        public long? F10654l6d { get; set; }
        public long? F10654l7ad { get; set; }
        public long? F10654l7d { get; set; }
        public long? F10654l8d { get; set; }
        public long? F10654l9bd { get; set; }
        public long? F0654l10bd { get; set; }
        public long? F10654l11d { get; set; }
        public long? F0654l12bd { get; set; }
        public long? F10654l13d { get; set; }
        public long? F10654l14d { get; set; }
        public long? F10654l15d { get; set; }
        public long? F10654l16d { get; set; }
        public long? F10654l17d { get; set; }
        public long? F10654l18d { get; set; }
        public long? F0654l19ad { get; set; }
        public long? F10654l19d { get; set; }
        public long? F10654l20d { get; set; }
        public long? F10654l21d { get; set; }
        public long? F10654l22d { get; set; }
        public long? F10654m1 { get; set; }
        public string Ptpinvoice { get; set; }
        public string Ptpfdesc { get; set; }
        /// <summary>
        /// decimal? fields keep fractional values such as 12.50 exactly in base ten, unlike the
        /// long? fields above; null still means unset rather than 0.
        /// </summary>
        public decimal? Ptpflat { get; set; }
        public decimal? Ptpeffee { get; set; }
        public decimal? Fdiflatot { get; set; }
        /// <summary>
        /// Four numbered groups follow, each a string and three decimal? values; no member links
        /// them, so setting only Ptphrrat1 = 100 and Ptphour1 = 2 leaves Ptphchrg1 null until it is
        /// set as well.
        /// </summary>
        public string Ptphrdes1 { get; set; }
        public decimal? Ptphrrat1 { get; set; }
        public decimal? Ptphour1 { get; set; }
        public decimal? Ptphchrg1 { get; set; }
        public string Ptphrdes2 { get; set; }
        public decimal? Ptphrrat2 { get; set; }
        public decimal? Ptphour2 { get; set; }
        public decimal? Ptphchrg2 { get; set; }
        public string Ptphrdes3 { get; set; }
        public decimal? Ptphrrat3 { get; set; }
        public decimal? Ptphour3 { get; set; }
        public decimal? Ptphchrg3 { get; set; }
        public string Ptphrdes4 { get; set; }
        public decimal? Ptphrrat4 { get; set; }
        public decimal? Ptphour4 { get; set; }
        public decimal? Ptphchrg4 { get; set; }
        /// <summary>
        /// Ptphours, Ptpsubtot and the fields after them are ordinary settable values, not derived
        /// from the groups above, so they change only when assigned.
        /// </summary>
        public decimal? Ptphours { get; set; }
        public decimal? Ptpfeehr { get; set; }
        public string Ptpforms { get; set; }
        public decimal? Ptpfeefrm { get; set; }
        public string Ptpmiscadj { get; set; }
        public decimal? Ptpmistot { get; set; }
        public decimal? Ptpsubtot { get; set; }
        public string Ptpdisdes { get; set; }
        public decimal? Ptpdiscp { get; set; }
        public decimal? Ptpdisc { get; set; }
        public decimal? Ptpstaxrt { get; set; }
        public decimal? Ptpstaxam { get; set; }
        public decimal? Ptptfees { get; set; }
        public decimal? Ptplyfee { get; set; }
        public string Ptpprepay { get; set; }
        public decimal? Ptpprepaid { get; set; }
        public string Ptpsalutat { get; set; }
        public string Ptpnamx { get; set; }
        public string Ptpdba { get; set; }
        public string Ptpaddr { get; set; }
        public string Ptpctystzp { get; set; }
        public string Ptptelex { get; set; }
        public string Ptpfax { get; set; }
        public string Ptpcrtaxyr { get; set; }
        public string Ptpform { get; set; }
        public string Ptpformdes { get; set; }
        public string Ptpk1form { get; set; }
        public string Ptpsigning { get; set; }
        /// <summary>
        /// Ptpltrdate, Ptpddat, Ptpdat2 and Ptpyear are strings, so date or year text is stored
        /// unparsed and an invalid value is not rejected here.
        /// </summary>
        public string Ptpltrdate { get; set; }
        public string Ptpddat { get; set; }
        public string Ptpdat2 { get; set; }
        public string Ptpyear { get; set; }
        public string Ptpirs { get; set; }
        public string Ptpirs2 { get; set; }
        public string Ptpirs3 { get; set; }
        public string Ptpirs4 { get; set; }
        public string Ptpirs5 { get; set; }
        public string Ptpirs6 { get; set; }
        public string Ptpextadd { get; set; }
        public string Ptpextadd2 { get; set; }
        public string Ptpextadd3 { get; set; }
        public string Ptpextadd4 { get; set; }
        /// <summary>
        /// A single long? among strings, following the same null-versus-zero rule as the numeric
        /// blocks.
        /// </summary>
        public long? Ptpoverpy { get; set; }
        public string Ffssn { get; set; }
        public string Ptpfein { get; set; }
        public string Ptpfirm { get; set; }
        public string Ptpfadd { get; set; }
        public string Ptpfcity { get; set; }
        public string Ptpfst { get; set; }
        public string Ptpfzip { get; set; }
        public string Ptpfctstz { get; set; }
        public string Ptpffax { get; set; }
        public string Ptpftel { get; set; }
        public string Ptpptel { get; set; }
        public string Ptpfemail { get; set; }
        /// <summary>
        /// These I-prefixed fields mix long? and string; SCorporation declares the same names and
        /// types again rather than sharing them, so a change here does not reach that class.
        /// </summary>
        public long? Iefdo { get; set; }
        public string Icuryear { get; set; }
        public string Inxtyear { get; set; }
        public string Iefnotax { get; set; }
        public long? Iefref { get; set; }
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
        /// Inoef has no counterpart in SCorporation, which has Iefvouch instead, so code handling
        /// both classes by shared names cannot assume either.
        /// </summary>
        public long? Inoef { get; set; }
        /// <summary>
        /// K1 fields are all strings, K1zip included, so leading zeros in any digits assigned are
        /// kept.
        /// </summary>
        public string K1name { get; set; }
        public string K1ssn { get; set; }
        public string K1add1 { get; set; }
        public string K1add2 { get; set; }
        public string K1city { get; set; }
        public string K1state { get; set; }
        public string K1zip { get; set; }
        /// <summary>
        /// Status fields are free text; Statusdate exists only in this class, not in SCorporation.
        /// </summary>
        public string Clstatus { get; set; }
        public string Statusdate { get; set; }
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
        /// Amtbill and the three Bill fields are long?, so a decimal amount needs an explicit cast
        /// by the caller, which truncates toward zero, e.g. 150.75 becomes 150.
        /// </summary>
        public long? Amtbill { get; set; }
        public string Fstatl15 { get; set; }
        public string Fstatl16 { get; set; }
        public string Fstatoth { get; set; }
        public long? Bill1998 { get; set; }
        public long? Bill1999 { get; set; }
        public long? Bill2000 { get; set; }

        /// <summary>
        /// Reference to a related Client object; being virtual, its getter and setter can be
        /// overridden by a derived type, and it reads null on a new instance until assigned or
        /// filled in by whatever loads the entity.
        /// </summary>
        public virtual Client Client1 { get; set; }
    }
}
