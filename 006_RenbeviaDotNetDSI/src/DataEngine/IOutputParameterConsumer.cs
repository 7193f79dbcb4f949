/*
 * Receives the outcome for each parameter set: either integer-keyed output values or a failure
 * notice.
 */
using System.Collections.Generic;

namespace Renbevia.DotNetDSI.DataEngine
{
    public interface IOutputParameterConsumer
    {
        int NextParameterSet { get; }

        void NotifyParameterSetFailed();
        void NotifyParameterSetSucceeded(IDictionary<int, object> outputParameterData);
    }
}
