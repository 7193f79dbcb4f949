using System.Collections.Generic;
using AlneBex.DAL.LinqClient;

namespace OTAPI.Module.Services.DbContext
{
  public interface IDbContextService
  {
    void Save(object item);
    IDictionary<string, int> GetStates();
  }
}
