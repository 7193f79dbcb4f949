/*
 * Stores one estate record for a client as a wide set of nullable columns and plugs into the
 * shared TaxModule base. The base's Id and Client are overridden here, and TaxModuleType always
 * reports eEstate, so code holding a TaxModule can tell an estate apart without a type check.
 * Client holds a number while Client1 holds the related Client object, and nothing in this class
 * keeps the two in step.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class Estate : TaxModule
    {
        /// <summary>
        /// Overrides the base Id with a plain auto-property, so reads through a TaxModule reference
        /// reach this stored value.
        /// </summary>
        public override long Id { get; set; }
        /// <summary>
        /// Client is the numeric link, not the object; use Client1 for the related Client. A new
        /// Estate holds 0 here until set.
        /// </summary>
        public override long Client { get; set; }
        public string Xx { get; set; }
        public string Fdrinvoice { get; set; }
        public string Fdrfdesc { get; set; }
        /// <summary>
        /// Decimal fields are nullable, so null marks an unset value apart from 0m, and C#
        /// arithmetic on them yields null when either side is null: 5m + null gives null, not 5m.
        /// </summary>
        public decimal? Fdrflat { get; set; }
        /// <summary>
        /// Four numbered groups with suffixes 1 to 4 follow, each a string and three decimals;
        /// there is no collection, so a fifth group means new properties.
        /// </summary>
        public string Fdrhrdes1 { get; set; }
        public decimal? Fdrhrrat1 { get; set; }
        public decimal? Fdrhour1 { get; set; }
        public decimal? Fdrhchrg1 { get; set; }
        public string Fdrhrdes2 { get; set; }
        public decimal? Fdrhrrat2 { get; set; }
        public decimal? Fdrhour2 { get; set; }
        public decimal? Fdrhchrg2 { get; set; }
        public string Fdrhrdes3 { get; set; }
        public decimal? Fdrhrrat3 { get; set; }
        public decimal? Fdrhour3 { get; set; }
        public decimal? Fdrhchrg3 { get; set; }
        public string Fdrhrdes4 { get; set; }
        public decimal? Fdrhrrat4 { get; set; }
        public decimal? Fdrhour4 { get; set; }
        public decimal? Fdrhchrg4 { get; set; }
        /// <summary>
        /// Fdrhours through Fdrtfees are stored as set; this class derives none of them from other
        /// fields, so any dependency between them is kept by the code that writes them.
        /// </summary>
        public decimal? Fdrhours { get; set; }
        public decimal? Fdrfeehr { get; set; }
        public string Fdrforms { get; set; }
        public decimal? Fdrfeeform { get; set; }
        public string Fdrmiscadj { get; set; }
        public decimal? Fdrmistot { get; set; }
        public decimal? Fdrsubtot { get; set; }
        public string Fdrdisdes { get; set; }
        public decimal? Fdrdiscp { get; set; }
        public decimal? Fdrdisc { get; set; }
        public decimal? Fdrstaxrt { get; set; }
        public decimal? Fdrstaxam { get; set; }
        public decimal? Fdrtfees { get; set; }
        public decimal? Fdrlyfee { get; set; }
        public string Fdrprepay { get; set; }
        public decimal? Fdrprepaid { get; set; }
        public string Fdrdfirstn { get; set; }
        public string Fdrexssn { get; set; }
        public string Fdrexfax { get; set; }
        public string Fdrsalutat { get; set; }
        public string Fdrcrtaxyr { get; set; }
        public string Fdr706 { get; set; }
        public string Fdrprod { get; set; }
        /// <summary>
        /// Fdrltrdate is text, so no date format is checked on assignment.
        /// </summary>
        public string Fdrltrdate { get; set; }
        public string Fdrddat { get; set; }
        public string Fdrdod { get; set; }
        public string Fdrename { get; set; }
        public string Fdreaddr { get; set; }
        public string Fdrecsz { get; set; }
        public string Fdrfname { get; set; }
        public string Fdrfein { get; set; }
        public string Fdrpssn { get; set; }
        public string Fdrfaddr { get; set; }
        public string Fdrfcsz { get; set; }
        public string Fdrftele { get; set; }
        public string Fdrffax { get; set; }
        public string Fdrfemail { get; set; }
        public string Fdrpemail { get; set; }
        public string Fdrfcntry { get; set; }
        public string Fdrfcity { get; set; }
        public string Fdrfst { get; set; }
        public string Fdrfzip { get; set; }
        /// <summary>
        /// Fdroverpmt is a long?, unlike the decimal? fields above, so a fractional value cannot be
        /// stored in it.
        /// </summary>
        public long? Fdroverpmt { get; set; }
        public string Fcontact { get; set; }
        public string Clstatus { get; set; }
        public string Clnumber { get; set; }
        /// <summary>
        /// Fstatl1 to Fstatl16 are strings, with Appttime, Fstatl2a and Amtbill placed among them;
        /// Amtbill is the only long? in this run.
        /// </summary>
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
        public string Fstatl14 { get; set; }
        public long? Amtbill { get; set; }
        public string Fstatl15 { get; set; }
        public string Fstatl16 { get; set; }
        public string Fstatoth { get; set; }
        /// <summary>
        /// One long? per year-suffixed name; another year needs another property.
        /// </summary>
        public long? Bill1998 { get; set; }
        public long? Bill1999 { get; set; }
        public long? Bill2000 { get; set; }
        /// <summary>
        /// Fdrtsl1 to Fdrtsl41 are long?, while Fdrtsl42 and Fdrtsl43 at the end are strings, so
        /// code walking the series by name must handle both types.
        /// </summary>
        public long? Fdrtsl1 { get; set; }
        public long? Fdrtsl2 { get; set; }
        public long? Fdrtsl3 { get; set; }
        public long? Fdrtsl4 { get; set; }
        public long? Fdrtsl5 { get; set; }
        public long? Fdrtsl6 { get; set; }
        public long? Fdrtsl7 { get; set; }
        public long? Fdrtsl8 { get; set; }
        public long? Fdrtsl9 { get; set; }
        /// <summary>
        /// Fdrtsn10, Fdrtsn23, Fdrtsn36 and Fdrtsn37 use an n, not an l, and sit among the l
        /// properties; they are separate fields, not members of the numbered l run.
        /// </summary>
        public long? Fdrtsn10 { get; set; }
        public long? Fdrtsl10 { get; set; }
        public long? Fdrtsl11 { get; set; }
        public long? Fdrtsl12 { get; set; }
        public long? Fdrtsl13 { get; set; }
        public long? Fdrtsl14 { get; set; }
        public long? Fdrtsl15 { get; set; }
        public long? Fdrtsl16 { get; set; }
        public long? Fdrtsl17 { get; set; }
        public long? Fdrtsl18 { get; set; }
        public long? Fdrtsl19 { get; set; }
        public long? Fdrtsl20 { get; set; }
        public long? Fdrtsl21 { get; set; }
        public long? Fdrtsn23 { get; set; }
        public long? Fdrtsl22 { get; set; }
        public long? Fdrtsl23 { get; set; }
        public long? Fdrtsl24 { get; set; }
        public long? Fdrtsl25 { get; set; }
        public long? Fdrtsl26 { get; set; }
        public long? Fdrtsl27 { get; set; }
        public long? Fdrtsl28 { get; set; }
        public long? Fdrtsl29 { get; set; }
        public long? Fdrtsl30 { get; set; }
        public long? Fdrtsl31 { get; set; }
        public long? Fdrtsl32 { get; set; }
        public long? Fdrtsl33 { get; set; }
        public long? Fdrtsl34 { get; set; }
        public long? Fdrtsn36 { get; set; }
        public long? Fdrtsn37 { get; set; }
        public long? Fdrtsl35 { get; set; }
        public long? Fdrtsl36 { get; set; }
        public long? Fdrtsl37 { get; set; }
        public long? Fdrtsl38 { get; set; }
        public long? Fdrtsl39 { get; set; }
        public long? Fdrtsl40 { get; set; }
        public long? Fdrtsl41 { get; set; }
        public string Fdrtsl42 { get; set; }
        public string Fdrtsl43 { get; set; }
        /// <summary>
        /// Date is text as well, so an empty or malformed value is accepted as is.
        /// </summary>
        public string Date { get; set; }

        /// <summary>
        /// Being virtual, the accessors can be overridden by a derived type; Client1 is null on a
        /// new Estate until set.
        /// </summary>
        public virtual Client Client1 { get; set; }
        /// <summary>
        /// Expression-bodied and read-only, so every Estate answers eEstate whatever its field
        /// values.
        /// </summary>
        public override TaxModuleEnum TaxModuleType => TaxModuleEnum.eEstate;
    }
}
