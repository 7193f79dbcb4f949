/*
 * Holds one record for the gift tax module as a flat set of auto-properties, one per stored value,
 * with no logic of its own. Text values, including Date, are kept as strings, and fractional
 * values as nullable decimals, so an unset amount stays null instead of reading as zero. Id and
 * Client override members of TaxModule, and TaxModuleType is fixed to TaxModuleEnum.eGift, so code
 * that only holds a TaxModule can tell it has a Gift. Client1 holds a Client object alongside the
 * long-typed Client property.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    using System;
    
    public class Gift : TaxModule
    {
	    /// <summary>
	    /// Overrides the TaxModule member, so reads and writes made through a TaxModule reference
	    /// reach this auto-property.
	    /// </summary>
	    public override long Id { get; set; }
	    /// <summary>
	    /// Holds a long, not a Client object; the object lives in Client1 because no second
	    /// property here can also be named Client.
	    /// </summary>
	    public override long Client { get; set; }
	    public string Xx { get; set; }
	    public string Clstatus { get; set; }
	    public string Fdistatdat { get; set; }
	    public string Fdiclnum { get; set; }
	    public string Fstatl1 { get; set; }
	    public string Fstatl2 { get; set; }
	    public string Fstatl3 { get; set; }
	    public string Appttime { get; set; }
	    public string Fstatl4 { get; set; }
	    public string Fstatl4a { get; set; }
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
	    public string Fstatlin { get; set; }
	    public string Fstatl15 { get; set; }
	    public string Fstatl16 { get; set; }
	    public string Fstatl17 { get; set; }
	    public string Fclstatl18 { get; set; }
	    public string Fclstatldt { get; set; }
	    /// <summary>
	    /// Bill2004 to Bill2006 are nullable, so a missing amount is null rather than 0m; with C#
	    /// lifted operators 100m + null gives null, so a sum over them needs GetValueOrDefault() or
	    /// a HasValue check.
	    /// </summary>
	    public Nullable<decimal> Bill2004 { get; set; }
	    public Nullable<decimal> Bill2005 { get; set; }
	    public Nullable<decimal> Bill2006 { get; set; }
	    public string Fdginvoice { get; set; }
	    public string Fdgfdesc { get; set; }
	    public Nullable<decimal> Fdgflat { get; set; }
	    /// <summary>
	    /// The four Fdghrdes/Fdghrrat/Fdghour/Fdghchrg groups are plain stored values; nothing in
	    /// this class derives one from another, so setting a rate and hours leaves the matching
	    /// charge unchanged.
	    /// </summary>
	    public string Fdghrdes1 { get; set; }
	    public Nullable<decimal> Fdghrrat1 { get; set; }
	    public Nullable<decimal> Fdghour1 { get; set; }
	    public Nullable<decimal> Fdghchrg1 { get; set; }
	    public string Fdghrdes2 { get; set; }
	    public Nullable<decimal> Fdghrrat2 { get; set; }
	    public Nullable<decimal> Fdghour2 { get; set; }
	    public Nullable<decimal> Fdghchrg2 { get; set; }
	    public string Fdghrdes3 { get; set; }
	    public Nullable<decimal> Fdghrrat3 { get; set; }
	    public Nullable<decimal> Fdghour3 { get; set; }
	    public Nullable<decimal> Fdghchrg3 { get; set; }
	    public string Fdghrdes4 { get; set; }
	    public Nullable<decimal> Fdghrrat4 { get; set; }
	    public Nullable<decimal> Fdghour4 { get; set; }
	    public Nullable<decimal> Fdghchrg4 { get; set; }
	    public Nullable<decimal> Fdghours { get; set; }
	    public Nullable<decimal> Fdgfeehr { get; set; }
	    public string Fdgforms { get; set; }
	    public Nullable<decimal> Fdgfeeform { get; set; }
	    public string Fdgmiscadj { get; set; }
	    public Nullable<decimal> Fdgmistot { get; set; }
	    /// <summary>
	    /// Fdgsubtot, Fdgdisc, Fdgstaxam and Fdgtfees are stored exactly as assigned; this class
	    /// computes none of them, so any totals must be set by the caller.
	    /// </summary>
	    public Nullable<decimal> Fdgsubtot { get; set; }
	    public string Fdgdisdes { get; set; }
	    public Nullable<decimal> Fdgdiscp { get; set; }
	    public Nullable<decimal> Fdgdisc { get; set; }
	    public Nullable<decimal> Fdgstaxrt { get; set; }
	    public Nullable<decimal> Fdgstaxam { get; set; }
	    public Nullable<decimal> Fdgtfees { get; set; }
	    public Nullable<decimal> Fdglyfee { get; set; }
	    public string Fdgprepay { get; set; }
	    public Nullable<decimal> Fdgprepaid { get; set; }
	    public string Fdgtpfname { get; set; }
	    public string Fdgspfname { get; set; }
	    public string Fdgaddr { get; set; }
	    public string Fdgcitystz { get; set; }
	    public string Fdgsalut { get; set; }
	    public string Fdgfirmnam { get; set; }
	    public string Fdgemail { get; set; }
	    public string Fdgfirmpho { get; set; }
	    public string Fdgprepadd { get; set; }
	    public string Fdgprepcit { get; set; }
	    public string Fdgprepfax { get; set; }
	    public string Fdgcntry { get; set; }
	    public string Fdgprepzip { get; set; }
	    public string Fdgpreppho { get; set; }
	    public string Fdgprepeml { get; set; }
	    public string Fdgformid { get; set; }
	    public string Fdgtpfi { get; set; }
	    public string Fdgtpls { get; set; }
	    public string Fdgspfi { get; set; }
	    public string Fdgspls { get; set; }
	    public string Fdgsssn { get; set; }
	    public string Fdgtmi { get; set; }
	    public string Fdgtsuf { get; set; }
	    public string Fdgsmi { get; set; }
	    public string Fdgtdob { get; set; }
	    public string Fdgwrkph { get; set; }
	    public string Fdgtext { get; set; }
	    public string Fdgtcell { get; set; }
	    public string Fdgtfax { get; set; }
	    public string Fdgsemail { get; set; }
	    public string Fdgclapt { get; set; }
	    public string Fdgsphon { get; set; }
	    /// <summary>
	    /// Date is a string, so assignment does no parsing or validation and any text is accepted.
	    /// </summary>
	    public string Date { get; set; }
    
        /// <summary>
        /// Declared virtual so a derived type can override it; this class never sets it or checks
        /// that it matches the Client value.
        /// </summary>
        public virtual Client Client1 { get; set; }

        /// <summary>
        /// Getter-only and constant, so every Gift reports eGift and the value cannot be changed
        /// through this type.
        /// </summary>
        public override TaxModuleEnum TaxModuleType
        {
            get { return TaxModuleEnum.eGift; }
        }
    }
}
