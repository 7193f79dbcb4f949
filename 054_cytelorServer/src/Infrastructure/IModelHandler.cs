using FluentValidation;

namespace cytelor.Server.Infrastructure
{
    /// <summary>
    /// Binds and validates a request body.
    /// </summary>
    public interface IModelHandler
    {
        IModelState<TModel> Bind<TModel>();
        IModelState<TModel> BindAndValidate<TModel>(IValidator<TModel> validator);
        object BadRequest<TModel>(IModelState<TModel> state);
    }
}
