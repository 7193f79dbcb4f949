/*
 * Holds the outcome of binding a request model: the model, a binding exception, a validation
 * result, or any other exception. Errors flattens binding and validation failures into a single
 * list of property name and message pairs.
 */
using System;
using System.Collections.Generic;
using System.Reflection.Emit;
using FluentValidation;
using FluentValidation.Results;
using Nancy.ModelBinding;

namespace cytelor.Server.Infrastructure
{
    public class MemberValidationError
    {
        public string PropertyName { get; set; }
        public string Message { get; set; }
    }

    public class ModelState<TModel> : IModelState<TModel>
    {
        public TModel Model { get; set; }
        public ModelBindingException BindingException { get; set; }
        public ValidationResult ValidationResult { get; set; }
        public Exception UncaughtException { get; set; }
        /// <summary>
        /// A null ValidationResult counts as valid, so a state that has only been bound and never
        /// validated is valid when no exception was caught.
        /// </summary>
        public bool IsValid => BindingException == null && UncaughtException == null && (ValidationResult == null || ValidationResult.IsValid);

        /// <summary>
        /// The interface's Exception maps only to UncaughtException; binding failures are reported
        /// through Errors instead.
        /// </summary>
        Exception IModelState<TModel>.Exception => UncaughtException;

        /// <summary>
        /// Built by an iterator, so it is computed again on each enumeration. Binding errors come
        /// before validation errors, and an UncaughtException adds no entries.
        /// </summary>
        public IEnumerable<MemberValidationError> Errors
        {
            get
            {
                if (BindingException != null)
                    foreach (var ex in BindingException.PropertyBindingExceptions)
                        yield return new MemberValidationError
                        {
                            PropertyName = ex.PropertyName,
                            Message = ex.Message
                        };

                if (ValidationResult != null)
                    foreach (var ex in ValidationResult.Errors)
                        yield return new MemberValidationError
                        {
                            PropertyName = ex.PropertyName,
                            Message = ex.ErrorMessage
                        };
            }
        }

    }
}
