/*
 * Reads and updates company info records through a repository and returns them as MyCompany2Model
 * objects mapped by AutoMapper. Each public method creates its own repository from the injected
 * factory and disposes it before it returns. Every repository Get call is passed the same
 * optimization profile, which the constructor sets up. Any failure is logged at Debug level with
 * the exception and then thrown again to the caller.
 */
using AutoMapper;
using Common.Logging;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories.MyCompany;
using AlroLor.Module.Models;
using AlneBex.DAL.Repositories;
using System;
using System.Collections.Generic;
using System.Linq;
using static LinqLayer.MyCompany;

namespace AlroLor.Module.Services
{
    public class MyCompany2Service : IMyCompany2Service
    {
        private readonly ILog _logger;
        private readonly IMappingEngine _mapper;
        /// <summary>
        /// Called once per operation, so no repository is shared between calls.
        /// </summary>
        private readonly Func<IMyCompany2Repository> _myCompany2RepositoryFactory;

        private IOptimizationProfile _optimization { get; set; }

        public MyCompany2Service(ILoggerFactoryAdapter loggerFactory,
            IMappingEngine mapper, 
            Func<IMyCompany2Repository> myCompany2RepositoryFactory,
            IOptimizationProfile optimization)
        {
            _logger = loggerFactory.GetLogger(GetType());

            _mapper = mapper;
            _myCompany2RepositoryFactory = myCompany2RepositoryFactory;
            _optimization = optimization;

            // Registers tblMyCompanyInfo2 with its fldCompanyID and ExchangeTokenCache members on
            // the profile before any query passes it to Get.
            _optimization.Optimize<LinqLayer.tblMyCompanyInfo2>(x => x.fldCompanyID, x => x.ExchangeTokenCache);
        }

        #region IMyCompany2Service Members

        public List<MyCompany2Model> GetMyCompany2Records(Func<MyCompanyInfo2, bool> predicate = null)
        {
            List<MyCompany2Model> returnMyCompany2Detail = new List<MyCompany2Model>();
            try
            {
                using (IMyCompany2Repository repository = _myCompany2RepositoryFactory())
                {
                    // The predicate is a Func rather than an expression, so Enumerable.Where
                    // applies it in memory to the rows Get returns. A null predicate is replaced
                    // by one that keeps every row.
                    returnMyCompany2Detail = _mapper.Map<List<MyCompany2Model>>
                            (repository.Get(db => db.tblMyCompanyInfo2s, optimization: _optimization)
                            .Where(predicate ?? (x => true)).ToList());
                }
            }
            catch (Exception ex)
            {
                // The exception is rethrown after logging, so callers still see every failure.
                _logger.Debug("[MyCompany2 Service] Failed to get list of My Company 2 info. Logging Exception.", ex);
                throw ex;
            }
            return returnMyCompany2Detail;
        }

        public MyCompany2Model GetMyCompany2Record(Func<MyCompanyInfo2, bool> predicate)
        {
            MyCompany2Model returnMyCompany2Detail = new MyCompany2Model();
            try
            {
                using (IMyCompany2Repository repository = _myCompany2RepositoryFactory())
                {
                    // Only the first matching row is mapped. With no match, FirstOrDefault hands
                    // null to the mapper. The placeholder model created above is replaced by the
                    // mapper's result either way. A null predicate makes Where throw, and the
                    // catch below logs and rethrows that exception.
                    returnMyCompany2Detail = _mapper.Map<MyCompany2Model>
                            (repository.Get(db => db.tblMyCompanyInfo2s, optimization: _optimization)
                            .Where(predicate).FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[MyCompany2 Service] Failed to get My Company 2 info. Logging Exception.", ex);
                throw ex;
            }
            return returnMyCompany2Detail;
        }

        public void UpdateMyCompany2Record(MyCompany2Model myCompany2Details)
        {
            try
            {
                using (IMyCompany2Repository repository = _myCompany2RepositoryFactory())
                {
                    // The CompanyID filter sits inside the query passed to Get, unlike the read
                    // methods, which filter the returned rows afterwards.
                    var dbMyCompany2Detail = repository.Get(db => db.tblMyCompanyInfo2s.Where(x => x.fldCompanyID == myCompany2Details.CompanyID), optimization: _optimization).FirstOrDefault();

                    // This exception is caught below, logged and rethrown like any other failure.
                    if (dbMyCompany2Detail == null) throw new ArgumentException(string.Format("[MyCompany2 Service] Error updating employee. Employee with id {0} is not found.", myCompany2Details.CompanyID));

                    //throw the new object in the old one which is overwritten with the changes we want
                    _mapper.Map<MyCompany2Model, MyCompanyInfo2>(myCompany2Details, dbMyCompany2Detail);

                    //and save it in the database
                    repository.Save(dbMyCompany2Detail);

                    _logger.Trace(string.Format("[MyCompany2 Service] Updated my company info 2 record with id = {0}", dbMyCompany2Detail.CompanyID));
                }
            }
            catch (Exception ex)
            {
                // Uses the model's CompanyID, because the database row may not have been found.
                _logger.Debug(string.Format("[MyCompany2 Service] Failed to update My Company info 2 record with ID: {0}. Logging Exception.", myCompany2Details.CompanyID), ex);
                throw ex;
            }
        }

        #endregion
    }
}
