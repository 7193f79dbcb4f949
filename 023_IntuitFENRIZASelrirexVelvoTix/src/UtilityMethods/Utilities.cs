/*
 * Classifies field names by prefix and translates module identifiers through LookupManager in both
 * directions.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.UtilityMethods
{
    public static class Utilities
    {
        /// <summary>
        /// The trailing dots are part of the prefixes, so "StatusCode" falls through to Generic
        /// while "Status.Code" gives Status.
        /// </summary>
        public const string StatusPrefix = "Status.";
        public const string ReturnStatusPrefix = "ReturnStatus.";
        public const string FederalEFOthers = "FederalEFOthers.";

        /// <summary>
        /// The prefixes are tested in order, and the first match wins. A null name throws. For
        /// example "C7_Name" gives TaxData, and "SubClient.X" gives Generic.
        /// </summary>
        public static FieldType GetFieldType(string fldName)
        {
            // StartsWith(string) here is case-sensitive and uses the current culture, so "c7_Name"
            // gives Generic.
            if (fldName.StartsWith("C6_"))
                return FieldType.FormAppl;
            else if (fldName.StartsWith("C7_"))
                return FieldType.TaxData;
            else if (fldName.StartsWith("C8_"))
                return FieldType.TaxLaw;
            else if (fldName.StartsWith(StatusPrefix))
                return FieldType.Status;
            else if (fldName.StartsWith(ReturnStatusPrefix))
                return FieldType.ReturnStatus;
            else if (fldName.StartsWith(FederalEFOthers))
                return FieldType.FederalEFOthers;
            else if (fldName.StartsWith("SubClient("))     // only SubClient( is allowed, not SubClient?.
                return FieldType.SubClient;

            return FieldType.Generic;
        }


        /// <summary>
        /// Throws a plain Exception when the lookup has no entry for the character.
        /// </summary>
        public static int GetModuleIDByName(string moduleChar)
        {
            var ml = LookupManager.GetModuleLookupDtoByModuleChar(moduleChar);
            if (ml?.ModuleID == null)
            {
                throw new Exception("ModuleType does not exist in ModuleLookup.");
            }
            return ml.ModuleID;
        }

        /// <summary>
        /// Unlike GetModuleIDByName, a missing entry gives null here instead of throwing.
        /// </summary>
        public static string GetModuleCharByID(int moduleID)
        {
            var ml = LookupManager.GetModuleLookupDtoByModuleID(moduleID);
            return ml?.ModuleChar;
        }

    }
}
