using EnumStringValues;
using System.Reflection;

namespace Intuit.Applications.FENRIZA.DatabaseService.Enums
{
    /// <summary>
    /// The taxn module enum
    /// </summary>
    public enum TaxModuleEnum
    {
        /// <summary>
        /// e None taxn module enum
        /// </summary>
        eNone,
        /// <summary>
        /// e Individual NR taxn module enum
        /// </summary>
        [StringValue(@"1040NR")]
        eIndividualNR,
        /// <summary>
        /// e Individual taxn module enum
        /// </summary>
        [StringValue(@"1040")]
        eIndividual,
        /// <summary>
        /// e Partnership taxn module enum
        /// </summary>
        [StringValue(@"1065")]
        ePartnership,
        /// <summary>
        /// e SCorporation taxn module enum
        /// </summary>
        [StringValue(@"1120S")]
        eSCorporation,
        /// <summary>
        /// e Corporation taxn module enum
        /// </summary>
        [StringValue(@"1120")]
        eCorporation,
        /// <summary>
        /// e Fiduciary taxn module enum
        /// </summary>
        [StringValue(@"1041")]
        eFiduciary,
        /// <summary>
        /// e Exempt taxn module enum
        /// </summary>
        [StringValue(@"990")]
        eExempt,
        /// <summary>
        /// e Estate taxn module enum
        /// </summary>
        [StringValue(@"706")]
        eEstate,
        /// <summary>
        /// e Gift taxn module enum
        /// </summary>
        [StringValue(@"709")]
        eGift,
        /// <summary>
        /// e Organizer taxn module enum
        /// </summary>
        [StringValue(@"ORG")]
        eOrganizer,
        /// <summary>
        /// e Benefit taxn module enum
        /// </summary>
        [StringValue(@"5500")]
        eBenefit
    }

    /// <summary>
    /// Module type enumeration
    /// </summary>
    public enum ModuleType
    {
        /// <summary>
        /// An enum constant representing the individual option
        /// </summary>
        Individual = 1,
        /// <summary>
        /// An enum constant representing the partnership option
        /// </summary>
        Partnership = 2,
        /// <summary>
        /// An enum constant representing the corporate option
        /// </summary>
        Corporate = 3,
        /// <summary>
        /// An enum constant representing the s corporation option
        /// </summary>
        SCorporate = 4,
        /// <summary>
        /// An enum constant representing the fiduciary option
        /// </summary>
        Fiduciary = 5,
        /// <summary>
        /// An enum constant representing the exempt org option
        /// </summary>
        ExemptOrg = 6,
        /// <summary>
        /// An enum constant representing the estate option
        /// </summary>
        Estate = 7,
        /// <summary>
        /// An enum constant representing the gift option
        /// </summary>
        Gift = 8,
        /// <summary>
        /// An enum constant representing the benefit plan option
        /// </summary>
        BenefitPlan = 9
    }
}
