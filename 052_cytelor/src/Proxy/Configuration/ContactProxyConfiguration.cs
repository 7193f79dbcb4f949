using cytelor.Data;
using cytelor.Business;

namespace cytelor.Proxy.Configuration {
    /// <summary>
    /// The business DOB is read from the contact table's field, while writes go through the
    /// entity's own DOB property.
    /// </summary>
    public class ContactProxyConfiguration : ProxyConfiguration<IContact, global::LinqLayer.Contact> {
        public ContactProxyConfiguration() {
            Map(x => x.DOB, x => x.ContactTable.fldDOB, (x, value) => x.DOB = value);
        }
    }
}
