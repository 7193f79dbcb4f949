/*
 * Static wrapper that returns a TaxModuleEnum value's string through the EnumStringValues
 * GetStringValue extension.
 */
using EnumStringValues;

namespace Intuit.Applications.FENRIZA.DatabaseService.Enums 
{
    public static class TaxModuleEnumMethods
    {
        #region Methods
        public static string GetStringValue(TaxModuleEnum taxModule)
        {
            return taxModule.GetStringValue();
        }
        #endregion
    }
}
