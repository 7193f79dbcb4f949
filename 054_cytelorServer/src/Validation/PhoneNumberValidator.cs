using System;
using System.Text.RegularExpressions;
using FluentValidation;
using FluentValidation.Validators;

namespace cytelor.Server.Validation
{
    /// <summary>
    /// Provides a new rule builder solely for phone numbers.
    /// </summary>
    public static class RuleBuilderExtensions
    {
        public static IRuleBuilderOptions<T, String> PhoneNumber<T>(this IRuleBuilder<T, string> ruleBuilder)
        {
            return ruleBuilder.SetValidator(new PhoneNumberValidator());
        }

        public static IRuleBuilderOptions<T, String> Uri<T>(this IRuleBuilder<T, string> ruleBuilder)
        {
            return ruleBuilder.SetValidator(new UrlValidator());
        }
    }

    /// <summary>
    /// Determines if a given property value is a valid phone number.
    /// </summary>
    /// <seealso cref="RuleBuilderExtensions.PhoneNumber"/>
    public class PhoneNumberValidator : PropertyValidator, IRegularExpressionValidator
    {
        static readonly Regex regex;

        static PhoneNumberValidator()
        {
            regex = new Regex(@"^([0-9]{10}|[0-9]{11,13}|(\+?[0-9]{1,3} )?\([0-9]{3}\) [0-9]{3}-[0-9]{4})$", RegexOptions.Compiled);
        }

        public PhoneNumberValidator()
            : base("'{PropertyName}' is not a valid phone number.")
        {

        }

        public string Expression
        {
            get
            {
                return regex.ToString();
            }
        }

        protected override bool IsValid(PropertyValidatorContext context)
        {
            if (context.PropertyValue != null && context.PropertyValue is string)
                return regex.IsMatch((string)context.PropertyValue);

            return false;
        }
    }

    /// <summary>
    /// Determines if a given property value is a valid absolute URL, assuming http when no scheme is given.
    /// </summary>
    public class UrlValidator : PropertyValidator
    {
        public UrlValidator()
            : base("'{PropertyName}' is not a valid URL.")
        {

        }

        protected override bool IsValid(PropertyValidatorContext context)
        {
            if (context.PropertyValue != null && context.PropertyValue is string)
            {
                string url = (string)context.PropertyValue;
                if (!Regex.IsMatch(url, "^https?://"))
                    url = "http://" + url;

                return System.Uri.IsWellFormedUriString(url, UriKind.Absolute);
            }

            return false;
        }
    }
}
