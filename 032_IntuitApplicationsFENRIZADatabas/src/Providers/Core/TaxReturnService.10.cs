using DatabaseService.Models;
using Intuit.Applications.FENRIZA.AvengerReports.Entities;
using Intuit.Applications.FENRIZA.DatabaseService.Configurations;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Providers.Base;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.Entities;
using Intuit.Applications.FENRIZA.SqliteEntities;
using System.Data.SQLite;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System.Linq.Dynamic.Core;
using Intuit.Applications.FENRIZA.SqliteEntities.DataTransferObjects;
using Intuit.Applications.FENRIZA.DatabaseService.Common;
using Intuit.Applications.FENRIZA.DatabaseService.Constants;
using EnumStringValues;
using Intuit.Applications.FENRIZA.SqliteEntities.Enums;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// Core TaxReturn service provider
    /// </summary>
    public abstract partial class TaxReturnService : ITaxReturnService
    {
    }
}
