namespace Intuit.Applications.FENRIZA.DatabaseService.Enums
{
    /// <summary>
    /// Explicit values mark which table a field is read from or written to; keep them fixed because
    /// the numbers may be stored.
    /// </summary>
    public enum FieldType
    {
        //General use for PPR Module Data Collection form
        Generic = 0,
        //Use for FormAppl Table
        FormAppl = 1,
        //Use for TaxData Table
        TaxData = 2,
        //Use for TaxLaw Table
        TaxLaw = 3,
        //Use for Status Table
        Status = 4,
        //Use for SubClient Table
        SubClient = 5,
        //Use for ReturnStatus Table
        ReturnStatus = 6,
        //FederalEFOthers
        FederalEFOthers = 7
    }
}
