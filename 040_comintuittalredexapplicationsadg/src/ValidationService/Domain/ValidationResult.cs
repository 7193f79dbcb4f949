/*
 * Generic outcome of one validation: a status, service errors, field-level error details,
 * candidate matches, the validated entity, and any exception that was caught.
 */
using System;
using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public class ValidationResult<T>
    {
        public ValidationStatusEnum Status { get; set; }
        public List<Error> Errors { get; set; }
        public List<Error.ValidationErrorDetail> ValidationErrors { get; set; }
        public List<T> Matches { get; set; }
        public T Entity { get; set; }
        public Exception Exception { get; set; }
    }
}
