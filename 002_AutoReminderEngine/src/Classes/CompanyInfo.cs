/*
 * Holds the company name and the product code read by `GetInfo`; `CompanyID` carries the product
 * code.
 */
using System;

namespace AutoReminderEngine.Classes
{
    public class CompanyInfo
    {
        public string CompanyName
        {
            get;
            set;
        }

        public String CompanyID
        {
            get;
            set;
        }

        public CompanyInfo()
        {
        }
    }
}
