namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core
{
    /// <summary>
    /// this will contain the basic data to retrieve information from Module_Lookup table.
    /// </summary>
    public class ModuleLookupDto
    {
        /// <summary>
        /// ModuleID is an int here while other lookup keys are long; convert when comparing.
        /// </summary>
        public int ModuleID { get; set; }

        public string ModuleName { get; set; }

        public string ModuleChar { get; set; }

        public string ModuleAbbreviation { get; set; }

        public string ModuleForm { get; set; }
    }
}
