/*
 * Rules for a full contact resource. Company name and print-as must be present. Each email, phone,
 * URL and fiscal-year-end field is checked only when it holds text. The phone and URL checks come
 * from the PhoneNumber and Uri rule-builder extensions, and WithName sets the label used in
 * failure messages.
 */
using FluentValidation;
using FluentValidation.Results;
using cytelor.Server.Model;
using System;
using FluentValidation.Validators;

namespace cytelor.Server.Validation
{
    public class FullContactValidator : AbstractValidator<FullContactResource>, IFullContactValidator
    {
        public FullContactValidator()
        {
            // NotEmpty fails on null, on an empty string and on whitespace only.
            RuleFor(x => x.company_name).NotEmpty().WithName("Company name");
            RuleFor(x => x.print_as).NotEmpty().WithName("Print as");
            // The When guard skips only null and empty values. A whitespace-only value is still
            // checked and fails.
            RuleFor(x => x.email).EmailAddress().When(x => string.IsNullOrEmpty(x.email) == false).WithName("Email address");
            // The phone pattern takes 10 digits, 11–13 digits, or "(555) 555-1234" with an
            // optional country code. For example, "5551234567" passes, while "555-123-4567" fails.
            RuleFor(x => x.alt_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.alt_phone) == false).WithName("Alternate phone");
            RuleFor(x => x.customer_service_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.customer_service_phone) == false).WithName("Customer service phone");
            RuleFor(x => x.fax_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.fax_phone) == false).WithName("Fax phone");
            RuleFor(x => x.home_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.home_phone) == false).WithName("Home phone");
            RuleFor(x => x.international_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.international_phone) == false).WithName("International phone");
            RuleFor(x => x.misc_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.misc_phone) == false).WithName("Miscellaneous phone");
            RuleFor(x => x.mobile_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.mobile_phone) == false).WithName("Mobile phone");
            RuleFor(x => x.tech_support_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.tech_support_phone) == false).WithName("Tech support phone");
            RuleFor(x => x.work_phone).PhoneNumber().When(x => string.IsNullOrEmpty(x.work_phone) == false).WithName("Work phone");
            RuleFor(x => x.facebook_url).Uri().When(x => string.IsNullOrEmpty(x.facebook_url) == false).WithName("Facebook page");
            RuleFor(x => x.linked_in_url).Uri().When(x => string.IsNullOrEmpty(x.linked_in_url) == false).WithName("LinkedIn page");
            RuleFor(x => x.twitter_url).Uri().When(x => string.IsNullOrEmpty(x.twitter_url) == false).WithName("Twitter page");
            RuleFor(x => x.website_url).Uri().When(x => string.IsNullOrEmpty(x.website_url) == false).WithName("Website address");
            // There is no WithName here, and the failure message is the validator's fixed text
            // about the FYE format.
            RuleFor(x => x.fiscal_year_end).SetValidator(new FiscalYearEndValidator()).When(x => string.IsNullOrEmpty(x.fiscal_year_end) == false);

        }
    }
}
