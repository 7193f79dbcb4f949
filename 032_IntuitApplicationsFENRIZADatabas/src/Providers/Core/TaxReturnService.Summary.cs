using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using System.Data.SQLite;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System.Linq.Dynamic.Core;
using EnumStringValues;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// Core TaxReturn service provider
    /// </summary>
    public abstract partial class TaxReturnService : ITaxReturnService
    {
    }
}
