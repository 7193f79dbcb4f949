using Nancy.Security;
using System.Collections.Generic;

namespace OTAPI.Module.Authenticate.Entity
{
  /// <summary>
  /// A data using for User Entity.
  /// </summary>
  //------------------------------------------------------------------------
  internal class UserEntity : IUserIdentity
  {
    /// <summary>
    /// Gets/Sets UserId.
    /// </summary>
    //------------------------------------------------------------------------
    public int UserId
    {
      get; set;
    }

    /// <summary>
    /// Gets/Sets UserName.
    /// </summary>
    //------------------------------------------------------------------------
    public string UserName
    {
      get; set;
    }

    /// <summary>
    /// Gets/Sets CompanyId.
    /// </summary>
    //------------------------------------------------------------------------
    public int CompanyId
    {
      get;set;
    }

    /// <summary>
    /// Gets/Sets LoginEmail.
    /// </summary>
    //------------------------------------------------------------------------
    public string LoginEmail
    {
      get; set;
    }

    /// <summary>
    /// Gets/Sets Password.
    /// </summary>
    //------------------------------------------------------------------------
    public string Password
    {
      get; set;
    }

    /// <summary>
    /// TokenKey of the user
    /// </summary>
    //------------------------------------------------------------------------
    public System.Guid TokenKey
    {
      get; set;
    }

    /// <summary>
    /// AccountNumber of the user
    /// </summary>
    //------------------------------------------------------------------------
    public string AccountNumber
    {
      get; set;
    }

    /// <summary>
    /// Gets/Sets Claims.
    /// </summary>
    //------------------------------------------------------------------------
    public IEnumerable<string> Claims
    {
      get; set;
    }
  }
}
