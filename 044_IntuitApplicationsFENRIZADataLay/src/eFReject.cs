/*
 * Holds one reject row under an EfState: Efstate is its numeric link, EfState1 the parent object,
 * mirrored by EfState.EfRejects. Replycode and Returnmode are long? and may be null.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class EfReject
    {
        public long Id { get; set; }
        public long Efstate { get; set; }
        public string Rejectnum { get; set; }
        public long? Replycode { get; set; }
        public string Forname { get; set; }
        public string Formocrnc { get; set; }
        public string Formline { get; set; }
        public string Irsfldnum { get; set; }
        public string Flddesc { get; set; }
        public string Summdesc { get; set; }
        public string Soldesc { get; set; }
        public long? Returnmode { get; set; }

        public virtual EfState EfState1 { get; set; }
    }
}
