/*
 * Holds the fields of one e-signature record as settable properties with no behavior of its own.
 * The two dates are nullable, so a missing date stays null instead of defaulting to
 * DateTime.MinValue, while the int fields default to zero.
 */
using System;

namespace cytelor
{
    public class ESignatureObject
    {
        public ESignatureObject() { }
        public int id { get; set; }
        public string document_access_id { get; set; }
        public int estatus { get; set; }
        public string estatus_note { get; set; }
        public DateTime? created_date { get; set; }
        public DateTime? finalized_date { get; set; }
        public int signer_count { get; set; }
        public int current_signer { get; set; }
        public string sender_name { get; set; }
        public string sender_company { get; set; }
        public string sender_email { get; set; }
        public string sender_ip { get; set; }
        public int page_count { get; set; }
        public string file_name { get; set; }
        public string file_path { get; set; }
        public string data_fields { get; set; }
        public int company_id { get; set; }
        public int group_id { get; set; }
        public int reference_id { get; set; }
    }
}
