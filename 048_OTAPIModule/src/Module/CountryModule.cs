/*
 * Answers GET otapi/countries with the rows of valTblCountries mapped to CountryModel. It opens a
 * fresh database context from the factory for each request. Failures become 400 with the exception
 * message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using Nancy;
using AlneBex.DAL.Repositories.DbContext;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Country;

namespace OTAPI.Module.Module
{
    // Module for retrieving list of countries
    public class CountryModule : NancyModule
    {
        private readonly IMappingEngine _mapper;

        public CountryModule(IMappingEngine mapper, Func<IDbContext> dbFactory) : base("otapi/countries")
        {
            _mapper = mapper;
            Get[""] = args =>
            {
                try
                {
                    using (var context = dbFactory())
                    {
                        // ToList forces the query inside the using block, so the rows are read
                        // before the context is disposed.
                        return _mapper.Map<IList<CountryModel>>(context.Get(x => x.valTblCountries).ToList());
                    }
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };
        }
    }
}
