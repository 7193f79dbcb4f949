/*
 * Binds and validates request models for a Nancy module and turns failed states into 400 replies.
 * Bind catches every exception into the state. BindAndValidate runs the validator only after a
 * clean bind. BadRequest reads the state's errors, then its exception, to choose the body.
 */
using System;
using System.Linq;
using FluentValidation;
using Nancy;
using Nancy.ModelBinding;

namespace cytelor.Server.Infrastructure
{
    public class NancyModelHandler : IModelHandler
    {
        private readonly NancyModule module;

        public NancyModelHandler(NancyModule module)
        {
            this.module = module;
        }

        /// <summary>
        /// Never throws. A ModelBindingException goes to BindingException, any other exception goes
        /// to UncaughtException, and Model stays at its default in both cases.
        /// </summary>
        public IModelState<TModel> Bind<TModel>()
        {
            var state = new ModelState<TModel>();
            try
            {
                state.Model = module.Bind<TModel>();
            }
            catch (ModelBindingException exception)
            {
                // validation failure
                state.BindingException = exception;
            }
            catch (Exception exception)
            {
                // general error
                state.UncaughtException = exception;
            }

            return state;
        }

        /// <summary>
        /// The validator runs only when binding succeeded. A failed bind state is returned
        /// unchanged and unvalidated.
        /// </summary>
        public IModelState<TModel> BindAndValidate<TModel>(IValidator<TModel> validator)
        {
            var state = Bind<TModel>();
            if (state.IsValid)
            {
                return new ModelState<TModel>
                {
                    Model = state.Model,
                    ValidationResult = validator.Validate(state.Model)
                };
            }

            return state;
        }

        /// <summary>
        /// Property errors take precedence. An exception message is used only when there are no
        /// property errors, and a bare 400 is returned when there are neither.
        /// </summary>
        public object BadRequest<TModel>(IModelState<TModel> state)
        {
            // model binding or validation failure
            if (state.Errors.Any())
                return module
                    .Negotiate
                    .WithStatusCode(HttpStatusCode.BadRequest)
                    .WithModel(new
                    {
                        Result = state.Errors.Select(x => new { Property = x.PropertyName, Message = x.Message })
                    });

            // general error
            if (state.Exception != null)
                return module
                    .Negotiate
                    .WithStatusCode(HttpStatusCode.BadRequest)
                    .WithModel(new { Message = new { result = state.Exception.Message } });

            // general bad request (unlikely case)
            return HttpStatusCode.BadRequest;
        }
    }
}
