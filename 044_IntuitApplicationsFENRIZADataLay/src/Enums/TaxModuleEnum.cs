/*
 * Lists tax module kinds as an enum whose implicit values run from 0 for eNone to 11 for eBenefit.
 */
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums
{
    public enum TaxModuleEnum
    {
        eNone,
        eIndividualNR,
        eIndividual,
        ePartnership,
        eSCorporation,
        eCorporation,
        eFiduciary,
        eExempt,
        eEstate,
        eGift,
        eOrganizer,
        eBenefit
    }
}
