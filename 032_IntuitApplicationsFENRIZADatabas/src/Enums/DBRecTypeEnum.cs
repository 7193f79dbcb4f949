namespace Intuit.Applications.FENRIZA.DatabaseService.Enums
{
    /// <summary>
    /// Enum to represent each type of EF RecType available
    /// </summary>
    public enum DBRecTypeEnum
    {
        //Core RecTypes
        Return,
        /// <summary>
        /// Members have no explicit values, so inserting or reordering one renumbers every later
        /// member.
        /// </summary>
        Extension,
        Amended,

        //Payment RecTypes
        Other_Payment,
        First_Quarter_Estimated_Payment,
        Second_Quarter_Estimated_Payment,
        Third_Quarter_Estimated_Payment,
        Fourth_Quarter_Estimated_Payment,

        //Fbar RecTypes
        Fbar_Primary,
        Amended_Fbar,

        //Out of place but...
        Payment,
    }
}
