/*
 * Holds one corporation tax-module record: an overriding Id and Client key, a long flat list of
 * auto-properties read and written by name, and a Client1 navigation to the owning Client.
 * Whole-number fields are long? and several Cpc-prefixed fields are decimal?, so null means "not
 * set" and differs from zero. Text fields, including those named Date or ending in date, are plain
 * strings, and nothing parses them. The only behaviour is the constant TaxModuleType, which
 * Client.AttachTaxModule switches on to file instances under Client.Corporations. No property is
 * validated or derived from another here.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class Corporation : TaxModule
    {
        /// <summary>
        /// Overrides the TaxModule Id, so code holding the base type reads this row's key.
        /// </summary>
        public override long Id { get; set; }

        /// <summary>
        /// A plain long id of the owning client, not the object. Client1 at the end holds the
        /// object, and nothing in this class keeps the two in step.
        /// </summary>
        public override long Client { get; set; }

        public string Xx { get; set; }

        /// <summary>
        /// Nullable long: null means nothing stored, which differs from zero, so code that sums
        /// these fields must choose how to treat null.
        /// </summary>
        public long? F11201l1a { get; set; }

        public long? F11201l1b { get; set; }

        public long? F11201l2 { get; set; }

        public long? F11201l3 { get; set; }

        public long? F11201l4 { get; set; }

        public long? F1120gov { get; set; }

        public long? F11201l5 { get; set; }

        public long? F11201l6 { get; set; }

        public long? F11201l7 { get; set; }

        public long? F11201l8 { get; set; }

        public long? F11201l9 { get; set; }

        public long? F11201l10 { get; set; }

        public long? F11201l11 { get; set; }

        public long? F11201l12 { get; set; }

        public long? F11201l13 { get; set; }

        public long? F11201l14 { get; set; }

        public long? F11201l15 { get; set; }

        public long? F11201l16 { get; set; }

        public long? F11201l17 { get; set; }

        public long? F11201l18 { get; set; }

        public long? F11201l19 { get; set; }

        public long? F11201l20 { get; set; }

        /// <summary>
        /// The prefix changes from F11201 to F1120 for l21a and l21b, so search by the exact name
        /// rather than by a pattern.
        /// </summary>
        public long? F1120l21a { get; set; }

        public long? F1120l21b { get; set; }

        public long? F11201l22 { get; set; }

        public long? F11201l23 { get; set; }

        public long? F11201l24 { get; set; }

        public long? F11201l25 { get; set; }

        public long? F11201l26 { get; set; }

        public long? F11201l27 { get; set; }

        public long? F11201l28 { get; set; }

        public long? F11201l29a { get; set; }

        public long? F11201l29b { get; set; }

        public long? F11201l30 { get; set; }

        /// <summary>
        /// The F11201 run jumps from l30 to l33; the l32 entries below carry the F1120 prefix
        /// instead.
        /// </summary>
        public long? F11201l33 { get; set; }

        /// <summary>
        /// A string among long? neighbours, so any arithmetic on it needs parsing first.
        /// </summary>
        public string F11203j1 { get; set; }

        public long? F1120j9 { get; set; }

        public long? F1120j4a { get; set; }

        public long? F1120j4b { get; set; }

        public long? F1120j4e { get; set; }

        public long? F1120j7 { get; set; }

        public long? F1120j8 { get; set; }

        public long? F1120l32a { get; set; }

        public long? F1120l32b { get; set; }

        public long? F1120l32c { get; set; }

        public long? F1120l32e { get; set; }

        /// <summary>
        /// Starts a run of names ending in d. Some members use F1204 instead of F11204 (l10bd,
        /// l11bd, l13bd, l22bd) and l26d uses F1120, so code that builds these names from a number
        /// would miss them.
        /// </summary>
        public long? F11204l1d { get; set; }

        public long? F11204l2bd { get; set; }

        public long? F11204l3d { get; set; }

        public long? F11204l4d { get; set; }

        public long? F11204l5d { get; set; }

        public long? F11204l6d { get; set; }

        public long? F11204l7d { get; set; }

        public long? F11204l8d { get; set; }

        public long? F11204l9d { get; set; }

        public long? F1204l10bd { get; set; }

        public long? F1204l11bd { get; set; }

        public long? F11204l12d { get; set; }

        public long? F1204l13bd { get; set; }

        public long? F11204l14d { get; set; }

        public long? F11204l15d { get; set; }

        public long? F11204l16d { get; set; }

        public long? F11204l17d { get; set; }

        public long? F11204l18d { get; set; }

        public long? F11204l19d { get; set; }

        public long? F11204l20d { get; set; }

        public long? F11204l21d { get; set; }

        public long? F1204l22bd { get; set; }

        public long? F11204l23d { get; set; }

        public long? F11204l24d { get; set; }

        public long? F11204l25d { get; set; }

        public long? F1120l26d { get; set; }

        public long? F11204l27d { get; set; }

        public long? F11204l28d { get; set; }

        public long? F1120m11 { get; set; }

        public long? F1120m25a { get; set; }

        public long? F1120m25b { get; set; }

        public long? F1120m25c { get; set; }

        /// <summary>
        /// Starts the Cpc block, where numeric fields are mostly decimal? rather than long?, so
        /// their values keep fractional digits.
        /// </summary>
        public string Cpcinvoice { get; set; }

        public string Cpcfdesc { get; set; }

        public decimal? Cpcflat { get; set; }

        public decimal? Cpceffee { get; set; }

        public decimal? Cpcflatot { get; set; }

        /// <summary>
        /// The same four name stems repeat with suffix 1 to 4. No value in a group is computed from
        /// another in this class; each one is set independently.
        /// </summary>
        public string Cpchrdes1 { get; set; }

        public decimal? Cpchrrat1 { get; set; }

        public decimal? Cpchour1 { get; set; }

        public decimal? Cpchchrg1 { get; set; }

        public string Cpchrdes2 { get; set; }

        public decimal? Cpchrrat2 { get; set; }

        public decimal? Cpchour2 { get; set; }

        public decimal? Cpchchrg2 { get; set; }

        public string Cpchrdes3 { get; set; }

        public decimal? Cpchrrat3 { get; set; }

        public decimal? Cpchour3 { get; set; }

        public decimal? Cpchchrg3 { get; set; }

        public string Cpchrdes4 { get; set; }

        public decimal? Cpchrrat4 { get; set; }

        public decimal? Cpchour4 { get; set; }

        public decimal? Cpchchrg4 { get; set; }

        public decimal? Cpchours { get; set; }

        public decimal? Cpcfeehr { get; set; }

        public string Cpcforms { get; set; }

        public decimal? Cpcfeefrm { get; set; }

        public string Cpcmiscadj { get; set; }

        public decimal? Cpcmistot { get; set; }

        /// <summary>
        /// A stored value like every other property here; nothing recomputes it when the fields
        /// above change.
        /// </summary>
        public decimal? Cpcsubtot { get; set; }

        public string Cpcdisdes { get; set; }

        public decimal? Cpcdiscp { get; set; }

        public decimal? Cpcdisc { get; set; }

        public decimal? Cpcstaxrt { get; set; }

        public decimal? Cpcstaxam { get; set; }

        public decimal? Cpctfees { get; set; }

        public decimal? Cpclyfee { get; set; }

        /// <summary>
        /// A string next to a decimal? with a similar name; the two are separate properties with no
        /// link in code.
        /// </summary>
        public string Fdiprepay { get; set; }

        public decimal? Cpcprepaid { get; set; }

        /// <summary>
        /// The Fcowks fields are long? and numbered with gaps: there is no 3b, 4b or 6b, and
        /// Fcowksclco and Fcowksl6ba sit out of numeric order.
        /// </summary>
        public long? Fcowksl1b { get; set; }

        public long? Fcowksl2b { get; set; }

        public long? Fcowksclco { get; set; }

        public long? Fcowksl5b { get; set; }

        public long? Fcowksl7b { get; set; }

        public long? Fcowksl8b { get; set; }

        public long? Fcowksl9b { get; set; }

        public long? Fcowksl10b { get; set; }

        public long? Fcowksl6ba { get; set; }

        public string Cpcaddr { get; set; }

        public string Finfoextn { get; set; }

        public string Finfofax { get; set; }

        public string Finfoboxph { get; set; }

        public string Finfbxc { get; set; }

        public string Finfbxf { get; set; }

        public string Finfbxs { get; set; }

        /// <summary>
        /// F1120fyr is long? while F1120sy is a string, so comparing the two needs a conversion.
        /// </summary>
        public long? F1120fyr { get; set; }

        public string F1120sy { get; set; }

        /// <summary>
        /// The Ief group mixes long? and string members; Iefdate and Iefdebdt are text and compare
        /// only as text here.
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

        public string Cpc1120 { get; set; }

        public string Cpcprod { get; set; }

        public string Cpccrtaxyr { get; set; }

        public string Cpcnxtaxyr { get; set; }

        public string Cpcletterd { get; set; }

        public string Cpcsalutat { get; set; }

        public long? Cpctax { get; set; }

        public string Cpcdate3 { get; set; }

        public long? Cpcoverpy { get; set; }

        public long? Cpcapest { get; set; }

        public long? Cpcrefund { get; set; }

        public string Cpcdate { get; set; }

        /// <summary>
        /// This text is split across numbered string properties: Cpcmainadd through ad4, Cpcextadd
        /// through ad3, and Cpc2553add through ad3. Each one is set on its own.
        /// </summary>
        public string Cpcmainadd { get; set; }

        public string Cpcmainad2 { get; set; }

        public string Cpcmainad3 { get; set; }

        public string Cpcmainad4 { get; set; }

        public string Cpcextadd { get; set; }

        public string Cpcextad2 { get; set; }

        public string Cpcextad3 { get; set; }

        public string Cpc2553add { get; set; }

        public string Cpc2553ad2 { get; set; }

        public string Cpc2553ad3 { get; set; }

        public string Cpc8832add { get; set; }

        public long? Totest { get; set; }

        /// <summary>
        /// Cpcvch1 to Cpcvch4 are long? and Esd1 to Esd4 below are strings: two sets of four
        /// numbered slots with no code tying them together.
        /// </summary>
        public long? Cpcvch1 { get; set; }

        public long? Cpcvch2 { get; set; }

        public long? Cpcvch3 { get; set; }

        public long? Cpcvch4 { get; set; }

        public string Esd1 { get; set; }

        public string Esd2 { get; set; }

        public string Esd3 { get; set; }

        public string Esd4 { get; set; }

        public string Firmname { get; set; }

        public string Firmadd { get; set; }

        public string Firmadr1 { get; set; }

        public string Cpcfst { get; set; }

        public string Cpcfzip { get; set; }

        public string Cpcffax { get; set; }

        public string Cpcfemail { get; set; }

        public string Cpcfphone { get; set; }

        public string Cpcprepph { get; set; }

        public string Estimate { get; set; }

        public string Clstatus { get; set; }

        public string Clnumber { get; set; }

        /// <summary>
        /// Fstatl1 to Fstatl16 are strings interleaved with other members such as Appttime and
        /// Efsign, with Fstatl2a and Fstatlef inside the run.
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

        public string Efsign { get; set; }

        public string Fstatlef { get; set; }

        public string Fstatl14 { get; set; }

        /// <summary>
        /// The only numeric property inside the Fstat run.
        /// </summary>
        public long? Amtbill { get; set; }

        public string Fstatl15 { get; set; }

        public string Fstatl16 { get; set; }

        public string Fstatoth { get; set; }

        /// <summary>
        /// Bill1998, Bill1999 and Bill2000 are separate long? properties, so reading one year's
        /// value means picking the property by name.
        /// </summary>
        public long? Bill1998 { get; set; }

        public long? Bill1999 { get; set; }

        public long? Bill2000 { get; set; }

        public string Date { get; set; }

        public virtual Client Client1 { get; set; }

        /// <summary>
        /// Get-only and constant, so every Corporation reports eCorporation. Client.AttachTaxModule
        /// uses this value to route the instance into Corporations; any other value would file it
        /// elsewhere or drop it.
        /// </summary>
        public override TaxModuleEnum TaxModuleType
        {
            get { return TaxModuleEnum.eCorporation; }
        }
    }
}
