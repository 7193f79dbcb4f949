/*
 * Declares a save of any object and a string-to-int map from GetStates.
 */
using System.Collections.Generic;

namespace OTAPI.Module.Services.DbContext
{
  public interface IDbContextService
  {
    void Save(object item);
    IDictionary<string, int> GetStates();
  }
}
