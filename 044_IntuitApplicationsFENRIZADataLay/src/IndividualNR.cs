/*
 * Declares the row type of the individualnr table, one of the tax modules attached to a Client.
 * Each settable property is a column of the same name that Entity Framework reads and writes as it
 * is; nothing here computes or checks a value. Id and Client override members of the TaxModule
 * base, and TaxModuleType tells code that holds only the base which module a row is.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    using System;
    
    /// <summary>
    /// Rows are reached through Entities.IndividualNRs or through a client's IndividualNRs
    /// collection. Several rows may share one client, since the mapping uses WithMany.
    /// </summary>
    public class IndividualNR : TaxModule
    {
        /// <summary>
        /// OnModelCreating configures no key, so EF's Id naming convention is what makes this the
        /// primary key.
        /// </summary>
        public override long Id {get; set; }
        /// <summary>
        /// This is the foreign key behind Client1. As a non-nullable long it reads 0 rather than
        /// null until set. If only Client1 is assigned, EF copies that client's key here when it
        /// detects changes on save.
        /// </summary>
        public override long Client {get; set; }
        public string Xx { get; set; }
        public string Finfocity { get; set; }
        public string Finfozip { get; set; }
        /// <summary>
        /// Nullable&lt;long&gt; columns hold whole numbers only, and null stays distinct from 0, so
        /// readers must handle both an empty entry and a zero.
        /// </summary>
        public Nullable<long> F1040nl8 { get; set; }
        public Nullable<long> F1040nl9a { get; set; }
        public Nullable<long> F1040nl9b { get; set; }
        public Nullable<long> F1040nl10 { get; set; }
        public Nullable<long> F1040nl13 { get; set; }
        public Nullable<long> F1040nl14 { get; set; }
        public Nullable<long> F1040nl18 { get; set; }
        public Nullable<long> F1040nl19 { get; set; }
        public string Fdninvoice { get; set; }
        public string Fdnfdesc { get; set; }
        /// <summary>
        /// Nullable&lt;decimal&gt; columns like this one keep fractions, which the long-typed
        /// columns would drop. Moving a property between the two types also requires changing the
        /// table column, because nothing in this class alters the table.
        /// </summary>
        public Nullable<decimal> Fdnflat { get; set; }
        public Nullable<decimal> Fdieffee { get; set; }
        public Nullable<decimal> Fdiflatot { get; set; }
        /// <summary>
        /// The suffixes 1 to 4 repeat the same six columns, from Fdnhrdes to Fdnhchrg, four times.
        /// EF treats each as an independent column, so no code links a group's values to each other
        /// or to the columns after the fourth group.
        /// </summary>
        public string Fdnhrdes1 { get; set; }
        public Nullable<decimal> Fdnhrrat1 { get; set; }
        public Nullable<decimal> Fdnh10401 { get; set; }
        public Nullable<decimal> Fdnhorg1 { get; set; }
        public Nullable<decimal> Fdnhour1 { get; set; }
        public Nullable<decimal> Fdnhchrg1 { get; set; }
        public string Fdnhrdes2 { get; set; }
        public Nullable<decimal> Fdnhrrat2 { get; set; }
        public Nullable<decimal> Fdnh10402 { get; set; }
        public Nullable<decimal> Fdnhorg2 { get; set; }
        public Nullable<decimal> Fdnhour2 { get; set; }
        public Nullable<decimal> Fdnhchrg2 { get; set; }
        public string Fdnhrdes3 { get; set; }
        public Nullable<decimal> Fdnhrrat3 { get; set; }
        public Nullable<decimal> Fdnh10403 { get; set; }
        public Nullable<decimal> Fdnhorg3 { get; set; }
        public Nullable<decimal> Fdnhour3 { get; set; }
        public Nullable<decimal> Fdnhchrg3 { get; set; }
        public string Fdnhrdes4 { get; set; }
        public Nullable<decimal> Fdnhrrat4 { get; set; }
        public Nullable<decimal> Fdnh10404 { get; set; }
        public Nullable<decimal> Fdnhorg4 { get; set; }
        public Nullable<decimal> Fdnhour4 { get; set; }
        public Nullable<decimal> Fdnhchrg4 { get; set; }
        public Nullable<decimal> Fdnht1040 { get; set; }
        public Nullable<decimal> Fdnhtotorg { get; set; }
        public Nullable<decimal> Fdnhours { get; set; }
        public Nullable<decimal> Fdnfeehr { get; set; }
        public string Fdnforms { get; set; }
        public Nullable<decimal> Fdnfeefrm { get; set; }
        public string Fdnmiscadj { get; set; }
        public Nullable<decimal> Fdnmistot { get; set; }
        public Nullable<decimal> Fdnsubtot { get; set; }
        public string Fdndisdes { get; set; }
        public Nullable<decimal> Fdndiscp { get; set; }
        public Nullable<decimal> Fdndisc { get; set; }
        public Nullable<decimal> Fdnstaxrt { get; set; }
        public Nullable<decimal> Fdnstaxam { get; set; }
        public Nullable<decimal> Fdntfees { get; set; }
        public Nullable<decimal> Fdnlyfee { get; set; }
        public string Fdnprepay { get; set; }
        public Nullable<decimal> Fdnprepaid { get; set; }
        public Nullable<decimal> Fditdisc { get; set; }
        public Nullable<decimal> Fditsatx { get; set; }
        public Nullable<decimal> Fditprep { get; set; }
        public string Fdistatdat { get; set; }
        public string Fdiclnum { get; set; }
        /// <summary>
        /// The Fstatl columns are plain strings that EF stores and returns as text with no parsing,
        /// so their format is whatever the writer used.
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
        public Nullable<decimal> Bill3yr { get; set; }
        public Nullable<decimal> Bill2yr { get; set; }
        public Nullable<decimal> Bill1yr { get; set; }
        public string Finfotln { get; set; }
        public string Finfotmi { get; set; }
        public string Finfotsf { get; set; }
        public string Finfotocc { get; set; }
        public string Finfonrdob { get; set; }
        public Nullable<long> Finfntpage { get; set; }
        public string Finfonrpho { get; set; }
        public string Finfoextt { get; set; }
        public string Finfnfax { get; set; }
        public string Finfobcpho { get; set; }
        public string Finfouscty { get; set; }
        public string Finfofrcty { get; set; }
        public string Finfnsgnl { get; set; }
        public string Finfnsglo { get; set; }
        public string Finfnmcm { get; set; }
        public string Finfnmjk { get; set; }
        public string Finfnmo { get; set; }
        public string Finfnqw { get; set; }
        public string Fdnclfnme { get; set; }
        public string Fdnclname { get; set; }
        public string Fdntpsal { get; set; }
        public string Fdntpfnme { get; set; }
        public string Fdncladdr { get; set; }
        public string Fdnclcstz { get; set; }
        public string Fdntpwtel { get; set; }
        public string Fdntpwext { get; set; }
        public string Fdntpctele { get; set; }
        public string Fdnclfax { get; set; }
        public string Fdnclfph { get; set; }
        public string Fdntpbirth { get; set; }
        public string Fdncladd { get; set; }
        public string Fdnclapt { get; set; }
        public string Fdnclctry { get; set; }
        public string Fdncdate { get; set; }
        public string Fdnfmnme { get; set; }
        public string Fdnprname { get; set; }
        public string Fdnprepph { get; set; }
        public string Fdnpraddr { get; set; }
        public string Fdnprcity { get; set; }
        public string Fdnfirmpho { get; set; }
        public string Fdnfax { get; set; }
        public string Fdnemail { get; set; }
        public string Fdnpemail { get; set; }
        public string Fdncntry { get; set; }
        public string Fdnzip { get; set; }
        public Nullable<long> Fdnest { get; set; }
        public Nullable<long> Fdntotvch { get; set; }
        public string Fdnestadr1 { get; set; }
        public string Fdnestadr2 { get; set; }
        public string Fdnestcstz { get; set; }
        public string Fdnsta { get; set; }
        /// <summary>
        /// Fdnvch1 to Fdnvch4, Fdnesdte1 to Fdnesdte4 and Fdnaddr1 to Fdnaddr4 form numbered sets
        /// of four. Adding a fifth entry means a new property here and a new column in the
        /// individualnr table. Otherwise every query of this set fails, because EF selects each
        /// mapped property by name.
        /// </summary>
        public Nullable<long> Fdnvch1 { get; set; }
        public Nullable<long> Fdnvch2 { get; set; }
        public Nullable<long> Fdnvch3 { get; set; }
        public Nullable<long> Fdnvch4 { get; set; }
        public string Fdnesdte1 { get; set; }
        public string Fdnesdte2 { get; set; }
        public string Fdnesdte3 { get; set; }
        public string Fdnesdte4 { get; set; }
        public string Fdnaddr1 { get; set; }
        public string Fdnaddr2 { get; set; }
        public string Fdnaddr3 { get; set; }
        public string Fdnaddr4 { get; set; }
        public string Fdnnrmail { get; set; }
        public Nullable<decimal> Fdnefdirdb { get; set; }
        public Nullable<long> Fdnpartial { get; set; }
        public Nullable<long> Fdnnpart { get; set; }
        public string Fdnefacct { get; set; }
        public string Fdnefdebdt { get; set; }
        public Nullable<decimal> Fdnefcheck { get; set; }
        public Nullable<long> Fdneckdeb { get; set; }
        public string Fdnform { get; set; }
        public string Fdndate { get; set; }
        public string Fdnname { get; set; }
        public Nullable<long> Fdnnotax { get; set; }
        public Nullable<long> Fdndbfpen { get; set; }
        public Nullable<long> Fdnappest { get; set; }
        public Nullable<long> Fdiefapp { get; set; }
        public Nullable<long> Fdnrefund { get; set; }
        public Nullable<long> Fdnira { get; set; }
        public Nullable<long> Fdnroth { get; set; }
        public Nullable<long> Fdnsepkh { get; set; }
        public Nullable<long> Fdnagi { get; set; }
        public Nullable<long> Fdnti { get; set; }
        public Nullable<long> Fdntax { get; set; }
        public Nullable<long> Fdntxwthd { get; set; }
        public Nullable<long> Fdnpmts { get; set; }
        public Nullable<long> Fdnoverpy { get; set; }
        public Nullable<long> Fdndwpen { get; set; }
        public Nullable<long> Fdnpenalty { get; set; }
        public Nullable<long> Fdnlatepp { get; set; }
        public Nullable<long> Fdnlatefp { get; set; }
        public Nullable<long> Fdnlatein { get; set; }
        public string Fdnlatedte { get; set; }
        public string Fdnlatepy { get; set; }
        public Nullable<long> Fdnltetot { get; set; }
        public Nullable<long> Fdnextpay { get; set; }
        public Nullable<long> Fdnexzero { get; set; }
        public Nullable<long> Fdnexten { get; set; }
        public Nullable<long> Fdnnexten { get; set; }
        public Nullable<long> Fdndirdep { get; set; }
        public Nullable<long> Fdnddepno { get; set; }
        /// <summary>
        /// These three are kept as strings, so any text stored in them, leading zeros included,
        /// comes back unchanged.
        /// </summary>
        public string Fdnbank { get; set; }
        public string Fdnrtn { get; set; }
        public string Fdnacctno { get; set; }
        public Nullable<long> Fdncaryov { get; set; }
        public Nullable<long> Fdncryov { get; set; }
        public Nullable<long> Fdncaplos { get; set; }
        public Nullable<long> Fdnbuscr { get; set; }
        public Nullable<long> Fdnadopt { get; set; }
        public Nullable<long> Fdnmortg { get; set; }
        public Nullable<long> Fdnamt { get; set; }
        public string Fdntpfi { get; set; }
        public string Fdntpls { get; set; }
        public string Clstatus { get; set; }
        public string Zip { get; set; }
        public string Estimate { get; set; }
        public string Fdnfiling { get; set; }
        public string Date { get; set; }
        /// <summary>
        /// This is the navigation to the owning client. Because Entities turns lazy loading off, it
        /// stays null after a plain query and is filled only by Include(e =&gt; e.Client1), an
        /// explicit Load, or when that client is already tracked by the same context.
        /// </summary>
        public virtual Client Client1 { get; set; }

        /// <summary>
        /// This property is getter-only, so EF's conventions leave it unmapped and no column is
        /// read or written. It always returns eIndividualNR, which lets code holding a TaxModule
        /// tell this module from the others without a type check.
        /// </summary>
        public override DataLayer.SqliteEntities.Enums.TaxModuleEnum TaxModuleType => Enums.TaxModuleEnum.eIndividualNR;
    }
}
