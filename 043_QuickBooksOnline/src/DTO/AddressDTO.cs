/*
 * Flat postal address: five free-text lines, city, country with its code, a subdivision code,
 * postal code with suffix, a note and a tag, plus latitude and longitude. Every member,
 * coordinates included, is a plain string, so no validation or parsing happens here; InvoiceDTO
 * uses it for BillAddr.
 */
namespace QuickBooksOnline.DTO
{
    public class AddressDTO
    {
        public string Id
        {
            set;
            get;
        }
        public string Line1
        {
            get; set;
        }
        public string Line2
        {
            get; set;
        }
        public string Line3
        {
            get; set;
        }
        public string Line4
        {
            get; set;
        }
        public string Line5
        {
            get; set;
        }
        public string Note
        {
            get; set;
        }
        public string Country
        {
            get; set;
        }
        public string City
        {
            set;
            get;
        }
        public string Tag
        {
            set;
            get;
        }
        public string CountryCode
        {
            get; set;
        }
        public string CountrySubDivisionCode
        {
            set;
            get;
        }
        public string PostalCode
        {
            get; set;
        }
        public string PostalCodeSuffix
        {
            get; set;
        }
        public string Lat
        {
            get; set;
        }
        public string Long
        {
            get; set;
        }
    }
}
