/*
 * Serves lookup tables by reading them: each GetAll method fetches every row of one repository,
 * turns the rows into a list with ToList, and converts that list to the matching DTO list through
 * AutoMapper's static Mapper. The six repositories come in through the constructor, and each one
 * feeds exactly one method. No method filters, sorts or caches, so every call reads its repository
 * again.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using System.Collections.Generic;
using System.Linq;
using DTOs = Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class LookupService : ILookupService
    {
        /// <summary>
        /// Each repository backs one lookup method below; the constructor sets them once and
        /// nothing here reassigns them.
        /// </summary>
        private IModuleLookupRepository _moduleLookupRepository;
        private IFilingStatusLookupRepository _filingStatusLookupRepository;
        private IPPRAccessCodeLookupRepository _pprAccessCodeLookupRepository;
        private IFormApplLookupRepository _formAppLookupRepository;
        private ITaxDataLookupRepository _taxdataLookupRepository;
        private ICategoryLookupRepository _categoryLookupRepository;
        /// <summary>
        /// Stores each repository as given without null checks, so a null argument only fails, with
        /// a NullReferenceException, when its GetAll method is called.
        /// </summary>
        public LookupService(
            IFilingStatusLookupRepository filingStatusLookupRepository, IModuleLookupRepository moduleLookupRepository, IPPRAccessCodeLookupRepository pprAccessCodeLookupRepository,
            IFormApplLookupRepository formAppLookupRepository,
            ITaxDataLookupRepository taxdataLookupRepository,
            ICategoryLookupRepository categoryLookupRepository
            )
        {
            _filingStatusLookupRepository = filingStatusLookupRepository;
            _moduleLookupRepository = moduleLookupRepository;
            _pprAccessCodeLookupRepository = pprAccessCodeLookupRepository;
            _formAppLookupRepository = formAppLookupRepository;
            _taxdataLookupRepository = taxdataLookupRepository;
            _categoryLookupRepository = categoryLookupRepository;
        }

        public List<FilingStatusLookupDto> GetAllFilingStatusLookup()
        {
            // ToList loads the rows into memory first, so Mapper.Map gets a concrete List of
            // entities; this call needs an entity-to-FilingStatusLookupDto map in the AutoMapper
            // configuration.
            var filingStatusDtos = Mapper.Map<List<DTOs.Core.FilingStatusLookupDto>>(_filingStatusLookupRepository.GetAll().ToList());
            return filingStatusDtos;
        }

        public List<ModuleLookupDto> GetAllModuleLookup()
        {
            // Same read-all-then-map path as filing status, needing its own module map in the
            // AutoMapper configuration.
            var moduleDto = Mapper.Map<List<DTOs.Core.ModuleLookupDto>>(_moduleLookupRepository.GetAll().ToList());
            return moduleDto;
        }

        public List<PPRAccessCodeLookupDto> GetAllPPRAccessCodeLookup()
        {
            var pprAccessCodeLookupDto = Mapper.Map<List<DTOs.Core.PPRAccessCodeLookupDto>>(_pprAccessCodeLookupRepository.GetAll().ToList());
            return pprAccessCodeLookupDto;
        }

        public List<FormApplLookupDto> GetAllFormAppLookup()
        {
            var formApplDto = Mapper.Map<List<DTOs.Core.FormApplLookupDto>>(_formAppLookupRepository.GetAll().ToList());
            return formApplDto;
        }

        public List<TaxDataLookupDto> GetAllTaxdataLookup()
        {
            var taxdataDto = Mapper.Map<List<DTOs.Core.TaxDataLookupDto>>(_taxdataLookupRepository.GetAll().ToList());
            return taxdataDto;
        }

        public List<CategoryLookupDto> GetAllCategoryLookup()
        {
            // Same pattern again; an empty category table gives an empty entity list to the
            // mapper.
            var categoryLookupDto = Mapper.Map<List<DTOs.Core.CategoryLookupDto>>(_categoryLookupRepository.GetAll().ToList());
            return categoryLookupDto;
        }

    }
}
