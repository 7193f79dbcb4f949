/*
 * Defines the Exempt record as a subclass of TaxModule that holds one row's worth of values for a
 * client, with no behaviour beyond property storage. The inherited Id and Client keys are
 * overridden as plain settable Int64 values, every other field is a nullable or reference-typed
 * auto-property, and Client1 gives a navigable link to the owning Client object. TaxModuleType is
 * fixed to TaxModuleEnum.eExempt, so code holding only a TaxModule reference can tell this kind
 * apart from the others without a type test. No property is validated or derived from another, so
 * whoever writes an instance is responsible for keeping related values consistent.
 */
using System;
using System.ComponentModel.DataAnnotations;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    /// <summary>
    /// Inherits from TaxModule and supplies the members it requires as overridable, namely Id,
    /// Client and TaxModuleType, while every other property is declared here and is reachable only
    /// through an Exempt reference.
    /// </summary>
    public class Exempt : TaxModule
    {
        /// <summary>
        /// Overridden as an auto-property, so the value lives in this class's own backing field and
        /// is read and written through TaxModule.Id as well.
        /// </summary>
        public override Int64 Id { get; set; }
        /// <summary>
        /// Holds the numeric key of the owning client, while the Client object itself sits in
        /// Client1 near the end of the class, and nothing here keeps the two in step.
        /// </summary>
        public override Int64 Client { get; set; }
        public String Xx { get; set; }
        public String Teeinvoice { get; set; }
        public String Teefdesc { get; set; }
        /// <summary>
        /// Nullable decimals let an unset amount be told apart from zero, so a null Teeflat and a
        /// Teeflat of 0m are different states that readers must handle separately.
        /// </summary>
        public Decimal? Teeflat { get; set; }
        public Decimal? Teeeffee { get; set; }
        public Decimal? Teeflatot { get; set; }
        /// <summary>
        /// The four numbered groups repeat the same shape, one string followed by three nullable
        /// decimals, so adding a fifth group means adding four properties with the same pattern.
        /// </summary>
        public String Teehrdes1 { get; set; }
        public Decimal? Teehrrat1 { get; set; }
        public Decimal? Teehour1 { get; set; }
        public Decimal? Teehchrg1 { get; set; }
        public String Teehrdes2 { get; set; }
        public Decimal? Teehrrat2 { get; set; }
        public Decimal? Teehour2 { get; set; }
        public Decimal? Teehchrg2 { get; set; }
        public String Teehrdes3 { get; set; }
        public Decimal? Teehrrat3 { get; set; }
        public Decimal? Teehour3 { get; set; }
        public Decimal? Teehchrg3 { get; set; }
        public String Teehrdes4 { get; set; }
        public Decimal? Teehrrat4 { get; set; }
        public Decimal? Teehour4 { get; set; }
        public Decimal? Teehchrg4 { get; set; }
        /// <summary>
        /// Totals such as Teehours, Teesubtot and Teetfees are ordinary setters with nothing
        /// recomputing them, so changing Teehour1 leaves any stored total unchanged until the
        /// writer updates it too.
        /// </summary>
        public Decimal? Teehours { get; set; }
        public Decimal? Teefeehr { get; set; }
        public String Teeforms { get; set; }
        public Decimal? Teefeefrm { get; set; }
        public String Teemiscadj { get; set; }
        public Decimal? Teemistot { get; set; }
        public Decimal? Teesubtot { get; set; }
        public String Teedisdes { get; set; }
        public Decimal? Teediscp { get; set; }
        public Decimal? Teedisc { get; set; }
        public Decimal? Teestaxrt { get; set; }
        public Decimal? Teestaxam { get; set; }
        public Decimal? Teetfees { get; set; }
        public Decimal? Teelyfee { get; set; }
        public String Teeprepay { get; set; }
        public Decimal? Teeprepaid { get; set; }
        public String Fiwaddr { get; set; }
        public String Fiwnum { get; set; }
        public String Finfoextn { get; set; }
        public String Fax { get; set; }
        /// <summary>
        /// These Int64? fields cannot hold fractions, and an explicit cast from a decimal source
        /// truncates toward zero, for example (long)12.75m gives 12.
        /// </summary>
        public Int64? Fezp1ln9 { get; set; }
        public Int64? Fezp1ln17 { get; set; }
        public Int64? Fezp1ln18 { get; set; }
        public Int64? Fezp1ln19 { get; set; }
        public Int64? Fezp1ln20 { get; set; }
        public Int64? Fezp1ln21 { get; set; }
        public Int64? Pfp1ln12a { get; set; }
        public Int64? Pfp1ln12b { get; set; }
        public Int64? Pfp1ln12c { get; set; }
        public Int64? Pfp1ln26a { get; set; }
        public Int64? Pfp1ln26b { get; set; }
        public Int64? Pfp1ln26c { get; set; }
        public Int64? Pfp1ln26d { get; set; }
        public Int64? Pfp1ln27a { get; set; }
        public Int64? Pfp1ln27b { get; set; }
        public Int64? Pfp1ln27c { get; set; }
        public Int64? Pfp4ln1 { get; set; }
        public Int64? Pfp4ln2 { get; set; }
        public Int64? Pfp4ln3 { get; set; }
        public Int64? Pfp4ln4 { get; set; }
        public Int64? Pfp4ln5 { get; set; }
        public Int64? Pfp4ln6a { get; set; }
        public Int64? Pfp4ln6b { get; set; }
        public Int64? Pfp4ln6c { get; set; }
        public Int64? Pfp4ln6d { get; set; }
        public Int64? Pfp4ln7 { get; set; }
        public Int64? Pfp4ln8 { get; set; }
        public Int64? Pfp4ln9 { get; set; }
        public Int64? Pfp4ln10 { get; set; }
        public Int64? Pfp4ln11es { get; set; }
        public Int64? Pfp4ln11rf { get; set; }
        /// <summary>
        /// The Tp1 and Tp2 fields mix two strings with many nullable longs, and each can be null on
        /// its own with no rule tying one line to another.
        /// </summary>
        public String Tp1le1 { get; set; }
        public String Tp1le2 { get; set; }
        public Int64? Tp1ln13a { get; set; }
        public Int64? Tp1ln13b { get; set; }
        public Int64? Tp1ln13c { get; set; }
        public Int64? Tp1ln29 { get; set; }
        public Int64? Tp1ln30 { get; set; }
        public Int64? Tp1ln34 { get; set; }
        public Int64? Tp2ln36 { get; set; }
        public Int64? Tp2ln37 { get; set; }
        public Int64? Tp2ln38 { get; set; }
        public Int64? Tp2ln39e { get; set; }
        public Int64? Tp2ln40 { get; set; }
        public Int64? Tp2ln41 { get; set; }
        public Int64? Tp2ln43 { get; set; }
        public Int64? Tp2ln44a { get; set; }
        public Int64? Tp2ln44b { get; set; }
        public Int64? Tp2ln44c { get; set; }
        public Int64? Tp2ln44d { get; set; }
        public Int64? Tp2ln44e { get; set; }
        public Int64? Tp2ln44f { get; set; }
        public Int64? Tp2ln45 { get; set; }
        public Int64? Tp2ln46 { get; set; }
        public Int64? Tp2ln47 { get; set; }
        public Int64? Tp2ln48 { get; set; }
        public Int64? Tp2ln49cr { get; set; }
        public Int64? Tp2ln49rf { get; set; }
        /// <summary>
        /// This run of fields, from Iefdo through Inoef, is declared with the same names and types
        /// in the Fiduciary class, but separately in each, so shared code cannot reach it through
        /// TaxModule.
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
        /// <summary>
        /// Dates are kept as plain strings with no format enforced, so sorting or comparing them
        /// compares text, for example "10/01" orders before "9/30".
        /// </summary>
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
        public String Tee990 { get; set; }
        public String Teeprod { get; set; }
        public String Teeltrd { get; set; }
        public String Teeclsalut { get; set; }
        public String Teedate { get; set; }
        public String Teedatet { get; set; }
        public String Teedaye3 { get; set; }
        public String Teemainad0 { get; set; }
        public String Teemainad1 { get; set; }
        public String Teemainadd { get; set; }
        public String Teemainad2 { get; set; }
        public String Tee990tad0 { get; set; }
        public String Tee990tad1 { get; set; }
        public String Tee990tadd { get; set; }
        public String Tee990tad2 { get; set; }
        public String Estimate { get; set; }
        /// <summary>
        /// The four numbered slots and their t-suffixed partners are independent nullable longs,
        /// and nothing links Teevch1 to Teevch1t beyond the shared digit.
        /// </summary>
        public Int64? Teevch1 { get; set; }
        public Int64? Teevch2 { get; set; }
        public Int64? Teevch3 { get; set; }
        public Int64? Teevch4 { get; set; }
        public Int64? Teevch1t { get; set; }
        public Int64? Teevch2t { get; set; }
        public Int64? Teevch3t { get; set; }
        public Int64? Teevch4t { get; set; }
        public String Teeesdatt1 { get; set; }
        public String Teeesdate1 { get; set; }
        public String Teeesdatt2 { get; set; }
        public String Teeesdate2 { get; set; }
        public String Teeesdatt3 { get; set; }
        public String Teeesdate3 { get; set; }
        public String Teeesdatt4 { get; set; }
        public String Teeesdate4 { get; set; }
        /// <summary>
        /// These values are stored per record rather than taken from any shared source, so the same
        /// details may differ between rows.
        /// </summary>
        public String Teefname { get; set; }
        public String Teefadd1 { get; set; }
        public String Teefadd2 { get; set; }
        public String Teefst { get; set; }
        public String Teefzip { get; set; }
        public String Teefphone { get; set; }
        public String Teepphone { get; set; }
        public String Teefemail { get; set; }
        public String Teeffax { get; set; }
        public String Teetaxyr { get; set; }
        public String Clstatus { get; set; }
        public String Clnumber { get; set; }
        /// <summary>
        /// The Fstatl strings, with Appttime, Efsign and Fstatlef mixed among them, are free text
        /// with no fixed set of allowed values here.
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
        /// Amtbill is an Int64? while the fee totals above are decimals, so copying Teetfees of
        /// 150.40m into it needs a cast and stores 150.
        /// </summary>
        public Int64? Amtbill { get; set; }
        public String Fstatl15 { get; set; }
        public String Fstatl16 { get; set; }
        public String Fstatoth { get; set; }
        /// <summary>
        /// Each year gets its own property, so covering another year means adding a new property
        /// rather than a value.
        /// </summary>
        public Int64? Bill1998 { get; set; }
        public Int64? Bill1999 { get; set; }
        public Int64? Bill2000 { get; set; }
        /// <summary>
        /// Date is another unparsed string, and it is independent of the other date fields in this
        /// class.
        /// </summary>
        public String Date { get; set; }
        /// <summary>
        /// The virtual navigation to the owning Client is null by default, and it stays null until
        /// something assigns or loads it, whatever the Client key holds.
        /// </summary>
        public virtual Client Client1 { get; set; }
        /// <summary>
        /// An expression-bodied getter with no setter or backing field, so every Exempt instance
        /// reports eExempt whatever its data.
        /// </summary>
        public override TaxModuleEnum TaxModuleType => TaxModuleEnum.eExempt;
    }
}
