using System;
using System.Collections.Generic;

namespace cytelor.Server.Infrastructure
{
    /// <summary>
    /// A bound request body with what went wrong binding or validating it.
    /// </summary>
    public interface IModelState<TModel>
    {
        TModel Model { get; }
        bool IsValid { get; }
        Exception Exception { get; }
        IEnumerable<MemberValidationError> Errors { get; }
    }
}
