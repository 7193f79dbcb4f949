/*
 * Static helpers for report output: a version footer string and two lookups of company data
 * through LinqLayer.Utility.DLookup.
 */
using LinqLayer;
using System;
using System.Reflection;

namespace CustomReportsAutomation.Module
{
	public class ReportUtility
	{
		/// <summary>
		/// The footer is the executing assembly's version, a CRLF, and then a "Printed with" line.
		/// newLine is a const, so it already holds its value when this static field is initialised,
		/// even though it is declared below it.
		/// </summary>
		public static readonly string REPORT_VERSION_STRING = string.Format("{0}{1}Printed with {2}", Assembly.GetExecutingAssembly().GetName().Version.ToString(), newLine, "PelriNor Exchange Service\x2122");

		public const string newLine = "\r\n";

		public static DateTime nullDate = LinqLayer.Utility.NullDate;//global type

		public static string GetCustomerIdentifier()
		{
			return LinqLayer.Utility.DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0").ToString();
		}

		public static int GetMainCompanyOfficeID()
		{
			// The direct cast expects DLookup to return a boxed int.
			return ((int)LinqLayer.Utility.DLookup("fldCompanyID", "tblMyCompanyInfo", "")); //Get main companyID
		}
	}
}
