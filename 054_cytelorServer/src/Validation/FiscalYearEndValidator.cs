/*
 * A FluentValidation property check that passes only a string of the form "month/day" naming a
 * real calendar day, with Feb 29 accepted. Null and non-string values fail.
 */
using FluentValidation.Validators;
using System;
using System.Text.RegularExpressions;

namespace cytelor.Server.Validation
{
    public class FiscalYearEndValidator : PropertyValidator
    {
        public FiscalYearEndValidator() : base("FYE format is invalid.") { }

        protected override bool IsValid(PropertyValidatorContext context)
        {
            if (context.PropertyValue != null && context.PropertyValue is string)
                return Validate((string)context.PropertyValue);

            return false;
        }

        private bool Validate(string value)
        {
            // The pattern is not anchored, so it only needs a digits/digits run somewhere in the
            // value. Parts that are not numbers are rejected below, when the conversion throws.
            if (!Regex.IsMatch(value, @"[0-9]{1,2}/[0-9]{1,2}"))
                return false;

            string[] arr = value.Split('/');

            int month;
            int day;
            try
            {
                month = Convert.ToInt32(arr[0]);
                day = Convert.ToInt32(arr[1]);
            }
            catch(Exception)
            {
                return false;
            }

            // For example, "13/01" fails here, and "04/31" fails the day check because April has
            // 30 days.
            if (month < 1 || month > 12)
                return false;

            if (day < 1 || day > System.DateTime.DaysInMonth(2012, month)) // assume it's a leap year (else 2/29 fails even though it's still valid)
                return false;

            return true;            
        }
    }
}
