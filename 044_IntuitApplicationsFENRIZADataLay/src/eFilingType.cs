/*
 * Central record for one filing setup under an EfilableClient, holding many text and nullable
 * number settings and statuses as flat properties. Four child collections hang off it; the
 * EfOtherPayment children point back through Efilingtype and EfilingType1. Through EfilingRecTypes
 * the chain continues to EfState rows, which in turn own EfReject rows, so a reject reaches its
 * record type by EfState1 and then EfilingRecType1.
 */
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfilingType
    {
        /// <summary>
        /// Each collection starts as an empty HashSet, so adding a child needs no null check;
        /// EfilableClient1 is not set here and stays null until assigned. A HashSet keeps one entry
        /// when the same child object is added twice.
        /// </summary>
        public EfilingType()
        {
            EfEstimatedPayments = new HashSet<EfEstimatedPayment>();
            EfFbars = new HashSet<EfFbar>();
            EfilingRecTypes = new HashSet<EfilingRecType>();
            EfOtherPayments = new HashSet<EfOtherPayment>();
        }

        public long Id { get; set; }
        /// <summary>
        /// Efilableclient is a non-nullable long, so a new instance holds 0 until set;
        /// EfilableClient1 below holds the parent object, and nothing here keeps the two
        /// consistent.
        /// </summary>
        public long Efilableclient { get; set; }
        public string Statecode { get; set; }
        public string Rtntype { get; set; }
        public string Cnvfilname { get; set; }
        /// <summary>
        /// Cnvfildate is text, so no date format is enforced here.
        /// </summary>
        public string Cnvfildate { get; set; }
        public string Fefhdwsc { get; set; }
        public string Fefhdf2555 { get; set; }
        public string Fefhdnpp { get; set; }
        public string Fefhdrit { get; set; }
        public string Fefrefund { get; set; }
        public string Fefdmeth { get; set; }
        public string Fefhdename { get; set; }
        public string Fefhdessn { get; set; }
        public string Fefhdefadd { get; set; }
        public string Fefhdefirm { get; set; }
        public string Fefhdeaddr { get; set; }
        public string Fefhdeein { get; set; }
        public string Fefhdephn { get; set; }
        public string Fefhdefax { get; set; }
        public string Fefhdeefin { get; set; }
        public string Fefhdecpin { get; set; }
        public string Fefhdesi { get; set; }
        public string Fefhdppnam { get; set; }
        public string Fefhdppssn { get; set; }
        public string Fefhdppfad { get; set; }
        public string Fefhdppfir { get; set; }
        public string Fefhdppadd { get; set; }
        public string Fefhdppein { get; set; }
        public string Fefhdppphn { get; set; }
        public string Fefhdppfax { get; set; }
        public string Fefhdppsi { get; set; }
        public string Fefhdppefi { get; set; }
        public string Fefhdral { get; set; }
        public string Fefhdpay { get; set; }
        public string Fefhdwrtn { get; set; }
        public string Fefhdwdan { get; set; }
        public string Fefhdwddid { get; set; }
        public string Fefhddebit { get; set; }
        /// <summary>
        /// Unlike most settings here, Fefhddamt is a long?, so it holds whole numbers only, and
        /// null means no value rather than 0.
        /// </summary>
        public long? Fefhddamt { get; set; }
        public string Fefhddt104 { get; set; }
        public string Fefhddt845 { get; set; }
        public string Fefhdpinyn { get; set; }
        public long? Efactive { get; set; }
        public long? Efjelf { get; set; }
        public string Efsteftype { get; set; }
        public string Etxstabbr { get; set; }
        public string Formsetid { get; set; }
        public string Fefhdrt { get; set; }
        public string Fefhderefd { get; set; }
        public string Fefhderefr { get; set; }
        /// <summary>
        /// Fefhdtcccr is the only decimal? on this type, so it alone can carry a fractional value.
        /// </summary>
        public decimal? Fefhdtcccr { get; set; }
        public long? Fefhdapayv { get; set; }
        public string Fefhdpssn { get; set; }
        public string Transrefm { get; set; }
        public string Firstextst { get; set; }
        public string Amdretst { get; set; }
        /// <summary>
        /// Returnmode also appears on EfReject as long?; the types match, but nothing in this class
        /// copies one to the other.
        /// </summary>
        public long? Returnmode { get; set; }
        /// <summary>
        /// Retchkbox, Fextchkbox, Fextdonecb and Amdretckbx are long?, not bool?, so any number,
        /// not only 0 and 1, can be stored, and null stays distinct from 0.
        /// </summary>
        public long? Retchkbox { get; set; }
        public long? Fextchkbox { get; set; }
        public long? Fextdonecb { get; set; }
        public long? Amdretckbx { get; set; }
        public string Amdrpsmkdt { get; set; }
        public string Rpretstdt { get; set; }
        public string Rpfextstdt { get; set; }
        public string Rpamdrstdt { get; set; }
        public string Rpreturnst { get; set; }
        public string Rpfextst { get; set; }
        public string Rpamdretst { get; set; }
        public string Rpacsubmid { get; set; }
        public string Rpwk1txt { get; set; }
        public string Rpwk2txt { get; set; }
        public string Rpwk3txt { get; set; }
        public string Rpwk4txt { get; set; }
        public string Rpwk5txt { get; set; }
        public string Retackdind { get; set; }
        public string Fefhdclst { get; set; }
        public string Amdrxmitdt { get; set; }
        public string Aamdrxmtdt { get; set; }
        public string Amdraccpdt { get; set; }
        public string Aamdracpdt { get; set; }
        public string Fefauthtok { get; set; }
        public string Retxmitatk { get; set; }
        public string Fefbpadv { get; set; }
        public string Fefbphl { get; set; }
        public long? Cltypeind { get; set; }
        public long? Fefhdwexpy { get; set; }
        public long? Fefamdrbd { get; set; }
        public string Fefrtst { get; set; }
        public long? Ackstrtind { get; set; }
        public string Fefccnum { get; set; }
        public long? Amdrstaind { get; set; }
        public long? Aamdrstind { get; set; }
        /// <summary>
        /// Amendedcount is a stored number; this class does not tie it to the size of any
        /// collection.
        /// </summary>
        public long? Amendedcount { get; set; }
        public long? Ercdlydsta { get; set; }
        public long? Fefappfed { get; set; }
        public long? Fefinfdatt { get; set; }
        public string Fefrtready { get; set; }
        public string Fefexready { get; set; }
        public string Fefamready { get; set; }
        public string Fefcnvtype { get; set; }
        public string Fefexcnvtp { get; set; }
        public string Schdistnum { get; set; }
        public string Aretsubmid { get; set; }
        public string Esigstatus { get; set; }
        public long? Fefaudast { get; set; }
        public long? Aaststaind { get; set; }
        public string Fefclassid { get; set; }
        public long? Fefhasovrd { get; set; }
        /// <summary>
        /// Eftvieworder is nullable, so any sort on it must decide where rows with null go.
        /// </summary>
        public long? Eftvieworder { get; set; }

        /// <summary>
        /// Replacing one of these collections through its setter drops the HashSet made in the
        /// constructor along with any children already added to it.
        /// </summary>
        public virtual ICollection<EfEstimatedPayment> EfEstimatedPayments { get; set; }
        public virtual ICollection<EfFbar> EfFbars { get; set; }
        public virtual EfilableClient EfilableClient1 { get; set; }
        public virtual ICollection<EfilingRecType> EfilingRecTypes { get; set; }
        public virtual ICollection<EfOtherPayment> EfOtherPayments { get; set; }
    }
}
