/*
 * Reads work codes through a repository made per call and maps them to API models. It also offers
 * a date-range query over the same table for delta work. The constructor registers the work code
 * columns with the optimization profile, and both reads pass that profile on to the repository.
 */
using System.Linq.Expressions;
using System;
using System.Collections.Generic;
using System.Data.Linq;
using System.Linq;
using AutoMapper;
using LinqLayer;
using Nancy;
using AlneBex.Client.OData;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode;

namespace OTAPI.Module.Services.WorkCode
{
    ///<summary>
    ///Work code service
    ///</summary>
    public class WorkCodeService : IWorkCodeService
    {
        private readonly IMappingEngine _mapper;
        private readonly Func<IWorkCodeRepository> _workCodeRepositoryFactory;

        private IOptimizationProfile _optimization;

        public WorkCodeService(IMappingEngine mapper, Func<IWorkCodeRepository> workCodeRepositoryFactory, IOptimizationProfile optimization)
        {
            _mapper = mapper;
            _workCodeRepositoryFactory = workCodeRepositoryFactory;
            _optimization = optimization;
            _optimization.Optimize<valTblWorkCode>(
                x => x.fldWorkCodeID,
                x => x.fldWorkCodeDesc,
                x => x.fldWorkCodeLongDescription,
                x => x.fldWorkCodeNumeric,
                x => x.fldCreatedDate,
                x => x.fldModifiedDate
                );
        }

        public IList<WorkCodeModel> GetWorkCodes(NancyContext context)
        {
            // The repository is disposed after mapping, so mapping must stay inside the using
            // block.
            using (var workCodeRepository  = _workCodeRepositoryFactory.Invoke())
            {
                var fromRepository = workCodeRepository.Get(
                x => x.valTblWorkCodes, query => query.ApplyQuery(context), _optimization);

                return _mapper.Map<IList<WorkCodeModel>>(fromRepository);
            }
            
        }

        public IList<LinqLayer.WorkCode> GetDeltaWorkCodesFromRepository(IWorkCodeRepository workCodeRepository, DateTime deltaBeginDelta, DateTime deltaEndDate)
        {
            
            // Unlike the employee delta query, this one has no company filter, and the caller owns
            // the repository. Without parentheses, && binds before ||, so a row qualifies when
            // either its modified date or its created date falls in the inclusive range.
            return workCodeRepository.Get(
                x => x.valTblWorkCodes.Where(y => y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate || y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate),
                null, _optimization);
        }
    }
}
