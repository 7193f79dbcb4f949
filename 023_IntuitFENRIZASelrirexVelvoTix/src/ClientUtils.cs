/*
 * Static rules shared by the client-access code: mapping a one-letter tax program to a
 * TaxModuleEnum, building and stripping the "number.program" client id, and attaching the one
 * module child a new client needs. It also holds the constants copied into exported ClientInfo
 * records. GetTaxModule and AddClientModuleToClient throw ArgumentException for values outside
 * their nine known cases.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    using System;
    using EnumStringValues;
    using Intuit.Applications.FENRIZA.DatabaseService.Enums;
    using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;

    internal static class ClientUtils
    {
        /// <summary>
        /// Minimum accepted ClientClassId. ValidateClientClassID rejects lower values, and
        /// AddClientsByClientInfo skips them.
        /// </summary>
        public const int CLIENT_CLASS_ID = 0;
        public const char CLIENTNUM_MOD_SEPARATOR = '.';
        /// <summary>
        /// Copied into ClientInfo.MinDBSize by the export methods.
        /// </summary>
        public const int MIN_DB_SIZE = 245000;

        public static TaxModuleEnum GetTaxModule(string taxProg)
        {
            // Upper-cased before matching, so "i" and "I" both give eIndividual. ProTaxDBClientId,
            // by contrast, uses taxProg exactly as passed.
            switch (taxProg.ToUpper())
            {
                case "I":
                    return TaxModuleEnum.eIndividual;
                case "P":
                    return TaxModuleEnum.ePartnership;
                case "C":
                    return TaxModuleEnum.eCorporation;
                case "S":
                    return TaxModuleEnum.eSCorporation;
                case "F":
                    return TaxModuleEnum.eFiduciary;
                case "R":
                    return TaxModuleEnum.eExempt;
                case "T":
                    return TaxModuleEnum.eEstate;
                case "N":
                    return TaxModuleEnum.eGift;
                case "B":
                    return TaxModuleEnum.eBenefit;
                default:
                    throw new ArgumentException("Invalid taxProg: An associated taxProg does not exist for " + taxProg);
            }
        }

        /// <summary>
        /// Adds one new, empty module record of the matching type to the client's collection and
        /// sets Returntype to the enum's string value. The child's Client field copies client.Id as
        /// it is at call time.
        /// </summary>
        public static void AddClientModuleToClient(TaxModuleEnum taxModule, Client client)
        {
            switch (taxModule)
            {
                case TaxModuleEnum.eIndividual:
                    Individual individual = new Individual();
                    individual.Client = client.Id;
#pragma warning disable CA1062 // Validate arguments of public methods
                    client.Individuals.Add(individual);
#pragma warning restore CA1062 // Validate arguments of public methods
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.ePartnership:
                    Partnership partnership = new Partnership();
                    partnership.Client = client.Id;
                    client.Partnerships.Add(partnership);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.eCorporation:
                    Corporation corporation = new Corporation();
                    corporation.Client = client.Id;
                    client.Corporations.Add(corporation);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.eSCorporation:
                    SCorporation scorporation = new SCorporation();
                    scorporation.Client = client.Id;
                    client.SCorporations.Add(scorporation);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.eFiduciary:
                    Fiduciary fiduciary = new Fiduciary();
                    fiduciary.Client = client.Id;
                    client.Fiduciaries.Add(fiduciary);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.eExempt:
                    Exempt exempt = new Exempt();
                    exempt.Client = client.Id;
                    client.Exempts.Add(exempt);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.eEstate:
                    Estate estate = new Estate();
                    estate.Client = client.Id;
                    client.Estates.Add(estate);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.eGift:
                    Gift gift = new Gift();
                    gift.Client = client.Id;
                    client.Gifts.Add(gift);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                case TaxModuleEnum.eBenefit:
                    Benefit benefit = new Benefit();
                    benefit.Client = client.Id;
                    client.Benefits.Add(benefit);
                    client.Returntype = taxModule.GetStringValue();
                    break;
                default:
                    throw new ArgumentException(string.Format("Invalid taxModule: An associated taxModule does not exist for {0}", taxModule));
            }
        }

        /// <summary>
        /// The same id goes into both Clientid and Datafile, so re-keying a client for copy or
        /// import changes both.
        /// </summary>
        public static void SetClientId(Client client, string proTaxDBClientId)
        {
            client.Clientid = proTaxDBClientId;
            client.Datafile = proTaxDBClientId;
        }

        public static string ProTaxDBClientId(string clientNum, string taxProg)
        {
            // Trims only the number. For example, "  99999 " with "I" gives "99999.I".
            return string.Format("{0}{1}{2}", clientNum.Trim(), CLIENTNUM_MOD_SEPARATOR, taxProg);
        }

        public static string GetClientID(string protaxDBClientNum, string taxProg)
        {
            // Removes every occurrence of "." + taxProg, not only a trailing one; "99999.I" with
            // "I" gives "99999".
            return protaxDBClientNum.Replace("." + taxProg, string.Empty);
        }

        public static int ClientRecordSize()
        {
            // Fixed value copied into ClientInfo.RecordSize on export.
            return 100;
        }

        public static void ValidateClientClassID(IClientInfo clientInfo)
        {
            // Equal or higher ids pass. With CLIENT_CLASS_ID at 0, only negative values fail.
            if (clientInfo.ClientClassId < ClientUtils.CLIENT_CLASS_ID)
            {
                throw new Exception(string.Format("The ClientClassID of {0} is not compatible with the current ID of {1}", clientInfo.ClientClassId, ClientUtils.CLIENT_CLASS_ID));
            }
        }
    }
}
