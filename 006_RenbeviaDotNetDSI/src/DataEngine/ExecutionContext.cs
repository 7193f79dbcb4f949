using System.Collections.Generic;
using System.ComponentModel;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Encapsulates the inputs and outputs for a parameterized query, and
    /// whether the execution succeeded.
    /// </summary>
    /// <remarks>
    /// <para>Because of the way this data structure is constructed, it is only
    /// intended to be used as a communication channel
    /// between <see cref="ExecutionContexts"/> and the
    /// <see cref="IStatement.ExecuteParameterized"/> method.</para>
    /// </remarks>
    public class ExecutionContext
    {
        /// <summary>
        /// "Friend" constructor that is only intended to be used by
        /// <see cref="ExecutionContexts"/>.
        /// </summary>
        protected internal ExecutionContext(IList<ParameterInputValue> inputs, IList<ParameterOutputValue> outputs)
        {
            // The lists are stored by reference; the driver fills the Outputs entries in place.
            Inputs = inputs;
            Outputs = outputs;
        }

        /// <summary>
        /// Whether the query succeeded (if <c>false</c>, the
        /// <see cref="Outputs"/> are undefined).
        /// </summary>
        [DefaultValue(false)]
        public bool Succeeded { get; set; }

        /// <summary>
        /// The parameter input values.
        /// </summary>
        public IList<ParameterInputValue> Inputs { get; private set; }

        /// <summary>
        /// The <see cref="ParameterOutputValue"/>s.
        /// </summary>
        public IList<ParameterOutputValue> Outputs { get; private set; }
    }
}
