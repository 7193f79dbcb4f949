/*
 * Nested parts of a payments account: business details, owners, address, preferences and order
 * details. Each class carries ExcludeNull, so a null string or object is left out when JsonHelper
 * serializes it.
 */
using System.Web.Script.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain
{
	[ExcludeNull]
	public class AccountPreferences
	{
		public string locale { get; set; }
		public string brandId { get; set; }
	}

	[ExcludeNull]
	public class Address
	{
		public string streetAddress { get; set; }
		public string city { get; set; }
		public string region { get; set; }
		public string country { get; set; }
		public string postalCode { get; set; }
		public string type { get; set; }
	}

	[ExcludeNull]
	public class BusinessInfo
	{
		public string legalName { get; set; }
		public string businessName { get; set; }
		/// <summary>
		/// The same Address type is used by Account and BusinessOwner.
		/// </summary>
		public Address address { get; set; }
		public string phone { get; set; }
		public string email { get; set; }
		public string sic { get; set; }
		public string description { get; set; }
		public string ein { get; set; }
		public string ownershipType { get; set; }
	}

	[ExcludeNull]
	public class BusinessOwner
	{
		public string firstName { get; set; }
		public string lastName { get; set; }
		public Address address { get; set; }
		public string phone { get; set; }
		public string dateOfBirth { get; set; }
		public string ssn { get; set; }
	}

	[ExcludeNull]
	public class OrderDetails
	{
		public string offerId { get; set; }
		/// <summary>
		/// bool values are never null, so swiper and acceptedTermsAndConditions are always written,
		/// e.g. "swiper":false when never set.
		/// </summary>
		public bool swiper { get; set; }
		public string applicationChannel { get; set; }

		public bool acceptedTermsAndConditions { get; set; }
	}
}
