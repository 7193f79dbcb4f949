using System;

namespace AlneBex.DAL.Repositories.MyCompany
{
    /// <summary>
    /// Repository for the companies' tblMyCompanyInfo2 rows.
    /// </summary>
    public interface IMyCompany2Repository : IRepository<LinqLayer.MyCompany.MyCompanyInfo2, LinqLayer.tblMyCompanyInfo2>, IDisposable
    {
    }
}
