using cytelor.Data;
using cytelor.Business;

namespace cytelor.Proxy.Configuration {
    /// <summary>
    /// The business DOB is read from the contact table's field, while writes go through the
    /// entity's own DOB property. The type, profession, state and APX payer are the table's fields
    /// (the entity has them in other types or read-only).
    /// </summary>
    public class ContactProxyConfiguration : ProxyConfiguration<IContact, global::LinqLayer.Contact> {
        public ContactProxyConfiguration() {
            Map(x => x.DOB, x => x.ContactTable.fldDOB, (x, value) => x.DOB = value);
            Map(x => x.ContactTypeID, x => x.ContactTable.fldContactTypeID, (x, value) => x.ContactTable.fldContactTypeID = value);
            Map(x => x.ProfessionID, x => x.ContactTable.fldProfessionID, (x, value) => x.ContactTable.fldProfessionID = value);
            Map(x => x.State, x => x.ContactTable.fldState, (x, value) => x.ContactTable.fldState = value);
            Map(x => x.APXPayerID, x => x.ContactTable.fldAPXPayerID, (x, value) => x.ContactTable.fldAPXPayerID = value);
        }
    }
}
