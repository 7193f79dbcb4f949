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
    public interface IMyCompany2Service
    {
        List<MyCompany2Model> GetMyCompany2Records(Func<MyCompanyInfo2, bool> predicate = null);
        MyCompany2Model GetMyCompany2Record(Func<MyCompanyInfo2, bool> predicate);
        void UpdateMyCompany2Record(MyCompany2Model myCompany2Details);
    }
}
