/*
 * Maps AppExpData records to and from AppExpDataDto and forwards them to the repository, looking
 * rows up by their tax return GUID. With no access modifier the class is internal, so only its own
 * assembly can name it.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    class AppExpDataService : IAppExpDataService
    {
        private IAppExpDataRepository _appExpDataRepository;
        public AppExpDataService(IAppExpDataRepository appExpDataRepository)
        {
            _appExpDataRepository = appExpDataRepository;
        }
        public void UpdateAppExpData(AppExpDataDto appExpDataDto)
        {
            // The DTO is mapped and handed to Update as it is, without loading the stored row
            // first, so the mapped model alone decides what is written.
            var appExpDataModel = Mapper.Map<AppExpData>(appExpDataDto);
            if (appExpDataModel is null)
            {
                return;
            }
            _appExpDataRepository.Update(appExpDataModel);
        }

        public AppExpDataDto GetAppExpDataByTaxReturnID(Guid taxReturnID)
        {
            // The lookup matches on TaxReturnID, so one record is expected per tax return; no
            // match returns null.
            var appExpDataModel = _appExpDataRepository.SingleOrDefault(x =>  x.TaxReturnID == taxReturnID);
            if (appExpDataModel is null)
            {
                return null!;
            }
            return Mapper.Map<AppExpDataDto>(appExpDataModel);
        }

        public AppExpDataDto AddAppExpData(AppExpDataDto appExpDataDto)
        {
            var appExpDataModel = Mapper.Map<AppExpData>(appExpDataDto);
            // The model returned by Add replaces the mapped one, so the DTO sent back reflects
            // what the repository stored rather than the caller's input.
            appExpDataModel = _appExpDataRepository.Add(appExpDataModel);
            if (appExpDataModel is null)
            {
                return null!;
            }
            return Mapper.Map<AppExpDataDto>(appExpDataModel);
        }
    }
}
