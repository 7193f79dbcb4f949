/*
 * Groups signature fields and signing contacts under one reference ID. The constructor starts an
 * empty field list but leaves Contacts null until it is assigned.
 */
using calneZa.eSign;
using System.Collections.Generic;

namespace calneZa.Cloud
{
    public class ESignContainer
    {
        public List<ESignatureField> Items { get; set; }
        public IEnumerable<eSign.ESignContact> Contacts { get; set; }
        public int ReferenceID { get; set; }
        public ESignContainer(int referenceID)
        {
            this.Items = new List<ESignatureField>();
            this.ReferenceID = referenceID;
        }
    }
}
