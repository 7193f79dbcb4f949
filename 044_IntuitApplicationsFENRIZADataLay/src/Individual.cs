/*
 * Holds one record for the individual tax module as flat auto-properties with no logic, built the
 * same way as Gift but with a much wider set of fields. Whole-number values such as the F1040,
 * F8582 and Fschcl fields are nullable longs, fractional values are nullable decimals, and text,
 * including dates, is plain strings. Id and Client override TaxModule members and TaxModuleType is
 * fixed to TaxModuleEnum.eIndividual, letting code that handles a TaxModule tell this type apart
 * from Gift. Client1 holds a Client object alongside the long Client value.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    using System;
    
    public class Individual : TaxModule
    {
	    /// <summary>
	    /// Overrides the TaxModule member, so reads and writes made through a TaxModule reference
	    /// reach this auto-property.
	    /// </summary>
	    public override long Id { get; set; }
	    /// <summary>
	    /// A long value, not a Client object; the object is kept in Client1 because two properties
	    /// here cannot share the name Client.
	    /// </summary>
	    public override long Client { get; set; }
	    /// <summary>
	    /// The F1040 and F8582 values are Nullable&lt;long&gt;, so they hold whole numbers only:
	    /// storing 12.5 needs an explicit cast that truncates it to 12, and null marks a value
	    /// never set, as distinct from 0.
	    /// </summary>
	    public Nullable<long> F1040exemp { get; set; }
	    public Nullable<long> F1040l7 { get; set; }
	    public Nullable<long> F1040l8a { get; set; }
	    public Nullable<long> F1040l8b { get; set; }
	    public Nullable<long> F1040l9 { get; set; }
	    public Nullable<long> F1040l12 { get; set; }
	    public Nullable<long> F1040l13 { get; set; }
	    public Nullable<long> F1040l14 { get; set; }
	    public Nullable<long> F1040l15a { get; set; }
	    public Nullable<long> F1040l15b { get; set; }
	    public Nullable<long> F1040l16a { get; set; }
	    public Nullable<long> F1040l16b { get; set; }
	    public Nullable<long> F1040l17 { get; set; }
	    public Nullable<long> F1040l18 { get; set; }
	    public Nullable<long> F1040l22 { get; set; }
	    public Nullable<long> F1040l28 { get; set; }
	    public Nullable<long> F1040l36 { get; set; }
	    public Nullable<long> F1040l41 { get; set; }
	    public Nullable<long> F1040l50 { get; set; }
	    public Nullable<long> F1040l61 { get; set; }
	    public Nullable<long> F8582l11 { get; set; }
	    /// <summary>
	    /// The address parts Newaddr through Newzip are separate strings; nothing here joins, trims
	    /// or validates them.
	    /// </summary>
	    public string Newaddr { get; set; }
	    public string Newnum { get; set; }
	    public string Newcity { get; set; }
	    public string Newstat { get; set; }
	    public string Newzip { get; set; }
	    public string Fdiinvoice { get; set; }
	    /// <summary>
	    /// The decimal amounts that follow are independent stored values; none is derived from
	    /// another here, so setting Fdihours and Fdifeehr leaves Fdisubtot, Fdidisc and Fditfees
	    /// exactly as they were.
	    /// </summary>
	    public Nullable<decimal> Fdieffee { get; set; }
	    public Nullable<decimal> Fdisvc { get; set; }
	    public Nullable<decimal> Fdiflatot { get; set; }
	    public Nullable<decimal> Fdiht1040 { get; set; }
	    public Nullable<decimal> Fdihtotorg { get; set; }
	    public Nullable<decimal> Fdihours { get; set; }
	    public Nullable<decimal> Fdifeehr { get; set; }
	    public Nullable<decimal> Fdimistot { get; set; }
	    public Nullable<decimal> Fdisubtot { get; set; }
	    public Nullable<decimal> Fdidiscper { get; set; }
	    public Nullable<decimal> Fdidisc { get; set; }
	    public Nullable<decimal> Fdistaxam { get; set; }
	    public Nullable<decimal> Fditfees { get; set; }
	    public Nullable<decimal> Fdilyfee { get; set; }
	    public Nullable<decimal> Fdiprepaid { get; set; }
	    public Nullable<decimal> Fditdisc { get; set; }
	    public Nullable<decimal> Fditsatx { get; set; }
	    public Nullable<decimal> Fditprep { get; set; }
	    public string Fdistatdat { get; set; }
	    public string Fdiclnum { get; set; }
	    /// <summary>
	    /// Many Fstatl names repeat those in Gift, but Individual has no Fstatl11 and adds Efsign
	    /// and Fstatlef, so code copying these fields between the two types by name must handle the
	    /// differing sets.
	    /// </summary>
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
	    public string Fstatl12 { get; set; }
	    public string Fstatl13 { get; set; }
	    public string Fstatl14 { get; set; }
	    public string Fstatlin { get; set; }
	    public string Fstatl15 { get; set; }
	    public string Efsign { get; set; }
	    public string Fstatlef { get; set; }
	    public string Fstatl16 { get; set; }
	    public string Fstatl17 { get; set; }
	    public string Fclstatl18 { get; set; }
	    public string Fclstatldt { get; set; }
	    /// <summary>
	    /// Bill3yr, Bill2yr and Bill1yr are nullable; with lifted operators Bill3yr + Bill2yr is
	    /// null whenever either side is null, for example 50m + null gives null, so use
	    /// GetValueOrDefault() when a zero fallback is wanted.
	    /// </summary>
	    public Nullable<decimal> Bill3yr { get; set; }
	    public Nullable<decimal> Bill2yr { get; set; }
	    public Nullable<decimal> Bill1yr { get; set; }
	    public string Finfotln { get; set; }
	    public string Finfosln { get; set; }
	    public string Finfotmi { get; set; }
	    public string Finfotsf { get; set; }
	    public string Finfosmi { get; set; }
	    public string Finfossf { get; set; }
	    /// <summary>
	    /// Finfotssn and Finfosssn are strings, so leading zeros and separators are kept as entered
	    /// and no format is checked on assignment.
	    /// </summary>
	    public string Finfotssn { get; set; }
	    public string Finfosssn { get; set; }
	    public string Finfotocc { get; set; }
	    public string Finfosocc { get; set; }
	    public string Finfotdob { get; set; }
	    public string Finfosdob { get; set; }
	    /// <summary>
	    /// Finfotpage and Finfospage are nullable longs, unlike the neighbouring string fields
	    /// Finfotdob and Finfosdob, so they hold numbers only and no date text.
	    /// </summary>
	    public Nullable<long> Finfotpage { get; set; }
	    public Nullable<long> Finfospage { get; set; }
	    public string Finfotphon { get; set; }
	    public string Finfoextt { get; set; }
	    public string Finfosphon { get; set; }
	    public string Finfoexts { get; set; }
	    public string Finfohphon { get; set; }
	    public string Finfofax { get; set; }
	    public string Finfobcpho { get; set; }
	    public string Finfocity { get; set; }
	    public string Finfozip { get; set; }
	    public string Finfosngl { get; set; }
	    public string Finfomfj { get; set; }
	    public string Finfomfs { get; set; }
	    public string Finfohh { get; set; }
	    public string Finfoqwid { get; set; }
	    public string Finforstat { get; set; }
	    public string Fdiclfulln { get; set; }
	    public string Fdiclname { get; set; }
	    public string Fditpfname { get; set; }
	    public string Fdispfname { get; set; }
	    public string Finfoseml { get; set; }
	    public string Fditpsalut { get; set; }
	    public string Fdispsalut { get; set; }
	    public string Fdisalutat { get; set; }
	    public string Fdicladdr { get; set; }
	    public string Fdiclcitys { get; set; }
	    public string Fdiclctry { get; set; }
	    public string Fditpctele { get; set; }
	    public string Fdispctele { get; set; }
	    public string Fdiclfax { get; set; }
	    public string Fdiclfph { get; set; }
	    public string Fdifirmnam { get; set; }
	    public string Fdipreppho { get; set; }
	    public string Fdiprepadd { get; set; }
	    public string Fdiprepcit { get; set; }
	    public string Fdifirmpho { get; set; }
	    public string Fdifax { get; set; }
	    public string Fdiemail { get; set; }
	    public string Fdipemail { get; set; }
	    public string Fdicntry { get; set; }
	    public string Fdifzip { get; set; }
	    /// <summary>
	    /// Fdiest, Fditotvch and Fdivch1 to Fdivch4 are independent nullable longs; no relation
	    /// among them is enforced, so a caller that adds them must decide how a null entry counts.
	    /// </summary>
	    public Nullable<long> Fdiest { get; set; }
	    public Nullable<long> Fditotvch { get; set; }
	    public string Fdiesadr1 { get; set; }
	    public string Fdiesadr2 { get; set; }
	    public string Fdiestcity { get; set; }
	    public string Fdiesadr4 { get; set; }
	    public string Fdiesadr5 { get; set; }
	    public string Fdiesadr6 { get; set; }
	    public Nullable<long> Fdivch1 { get; set; }
	    public Nullable<long> Fdivch2 { get; set; }
	    public Nullable<long> Fdivch3 { get; set; }
	    public Nullable<long> Fdivch4 { get; set; }
	    /// <summary>
	    /// Fdiesdte1 to Fdiesdte4 are free strings, so any text is accepted and no ordering among
	    /// them is checked.
	    /// </summary>
	    public string Fdiesdte1 { get; set; }
	    public string Fdiesdte2 { get; set; }
	    public string Fdiesdte3 { get; set; }
	    public string Fdiesdte4 { get; set; }
	    public string Xx { get; set; }
	    public string Fdiform { get; set; }
	    public string Fdiextdate { get; set; }
	    public string Fdidate { get; set; }
	    public string Fdiname { get; set; }
	    /// <summary>
	    /// In this group Fdiefdirdb, Fdiefcheck and Fdiefprep are decimals while Fdipartial,
	    /// Fdieckdeb and Fdiefapp are longs; mixing them in arithmetic widens the long to decimal
	    /// implicitly, and a null on either side still yields null.
	    /// </summary>
	    public Nullable<decimal> Fdiefdirdb { get; set; }
	    public Nullable<long> Fdipartial { get; set; }
	    public Nullable<long> Fdinpart { get; set; }
	    public string Fdiefacct { get; set; }
	    public string Fdiefdebdt { get; set; }
	    public Nullable<decimal> Fdiefcheck { get; set; }
	    public Nullable<long> Fdieckdeb { get; set; }
	    public Nullable<long> Fdiappest { get; set; }
	    public Nullable<long> Fdiefapp { get; set; }
	    public Nullable<decimal> Fdiefprep { get; set; }
	    public Nullable<decimal> Fdiralrt { get; set; }
	    public string Fdirtacct { get; set; }
	    public Nullable<decimal> Fdiraltot { get; set; }
	    public Nullable<decimal> Fdirtfee { get; set; }
	    public Nullable<decimal> Fdirtref { get; set; }
	    public Nullable<long> Fdiira { get; set; }
	    public Nullable<long> Fditpira { get; set; }
	    public Nullable<long> Fdispira { get; set; }
	    public Nullable<long> Fditproth { get; set; }
	    public Nullable<long> Fdisproth { get; set; }
	    public Nullable<long> Fdiroth { get; set; }
	    public Nullable<long> Fditotinc { get; set; }
	    /// <summary>
	    /// The underscore is part of the property name Fdisep_kh and must be used exactly as
	    /// written.
	    /// </summary>
	    public Nullable<long> Fdisep_kh { get; set; }
	    public Nullable<long> Fdiagi { get; set; }
	    public Nullable<long> Fditi { get; set; }
	    public Nullable<long> Fditax { get; set; }
	    public Nullable<long> Fditxwthd { get; set; }
	    public Nullable<long> Fdipmts { get; set; }
	    public Nullable<long> Fdipenalty { get; set; }
	    public Nullable<long> Fdiextpay { get; set; }
	    public Nullable<long> Fdicaplos { get; set; }
	    public Nullable<long> Fdibuscr { get; set; }
	    public Nullable<long> Fdiadopt { get; set; }
	    public Nullable<long> Fdimortg { get; set; }
	    public Nullable<long> Fdiamt { get; set; }
	    public Nullable<long> Fdieic { get; set; }
	    public Nullable<long> Fdinmfj { get; set; }
	    public Nullable<long> Fdimfj { get; set; }
	    public string Fdista { get; set; }
	    public Nullable<long> Fdiclabor { get; set; }
	    public Nullable<long> Fdicwage { get; set; }
	    /// <summary>
	    /// Returntype, Clstatus, Duedate, Extension, Estimate, Refundtyp and Pmtmethod are plain
	    /// strings, not enums, so any value is accepted and default string equality is
	    /// case-sensitive, meaning "Yes" and "yes" compare unequal.
	    /// </summary>
	    public string Returntype { get; set; }
	    public string Clstatus { get; set; }
	    public string Duedate { get; set; }
	    public string City { get; set; }
	    public string State { get; set; }
	    public string Zipcode { get; set; }
	    public string Extension { get; set; }
	    public string Estimate { get; set; }
	    /// <summary>
	    /// Refund is a nullable long while the fee amounts above are decimals, so storing a decimal
	    /// result here needs an explicit cast that drops the fraction: 99.75m becomes 99.
	    /// </summary>
	    public Nullable<long> Refund { get; set; }
	    public string Refundtyp { get; set; }
	    public string Pmtmethod { get; set; }
	    public string Fdibirthtp { get; set; }
	    public string Fdibirthsp { get; set; }
	    public string Fdippin { get; set; }
	    public string Fdipefin { get; set; }
	    public string Fdifiling { get; set; }
	    public string Fditpdod { get; set; }
	    public string Fdispdod { get; set; }
	    /// <summary>
	    /// Fschca is a string while the Fschcl values below are nullable longs, so it can hold text
	    /// the numeric fields cannot.
	    /// </summary>
	    public string Fschca { get; set; }
	    public string Cpcaddr { get; set; }
	    public Nullable<long> Fschcl1 { get; set; }
	    public Nullable<long> Fschcl5 { get; set; }
	    public Nullable<long> Fschcl7 { get; set; }
	    public Nullable<long> Fschcl28 { get; set; }
	    public Nullable<long> Fschcl30 { get; set; }
	    public Nullable<long> Fschcl31 { get; set; }
	    public Nullable<long> Fschcl35 { get; set; }
	    public Nullable<long> Fschcl41 { get; set; }
	    public Nullable<long> Fschcl42 { get; set; }
	    public Nullable<long> Fschcl48 { get; set; }
	    /// <summary>
	    /// Date is a string, so no parsing or validation happens on assignment.
	    /// </summary>
	    public string Date { get; set; }
	    public string Linkstatus { get; set; }
	    /// <summary>
	    /// Qbimport is a nullable long, so an unset value reads as null, not 0, and a test such as
	    /// Qbimport == 1 is false for null.
	    /// </summary>
	    public Nullable<long> Qbimport { get; set; }
    
        /// <summary>
        /// Declared virtual so a derived type can override it; this class never sets it or checks
        /// that it agrees with the Client value.
        /// </summary>
        public virtual Client Client1 { get; set; }
    
        /// <summary>
        /// Getter-only and constant, so every Individual reports eIndividual and the value cannot
        /// be changed through this type.
        /// </summary>
        public override TaxModuleEnum TaxModuleType
        {
            get { return TaxModuleEnum.eIndividual; }
        }
    }
}
