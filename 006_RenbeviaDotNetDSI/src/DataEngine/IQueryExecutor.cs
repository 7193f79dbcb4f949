/*
 * Holds a prepared query with its parameter metadata, takes pushed parameter values for each
 * parameter set, runs through Execute, and exposes IResult values in Results.
 */
using System;
using System.Collections.Generic;

namespace Renbevia.DotNetDSI.DataEngine
{
    public interface IQueryExecutor : IDisposable
    {
        IList<ParameterMetadata> ParameterMetadata { get; }
        IList<IResult> Results { get; }
        void CancelExecute();
        void ClearCancel();
        void ClearPushedParamData();
        void Execute(ExecutionContexts contexts, IWarningListener warningListener);
        void FinalizePushedParamData();
        void PushParamData(int parameterSet, ParameterInputValue value);
    }
}
