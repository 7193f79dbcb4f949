using System.Collections;
using System.Collections.Generic;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Describes a set of input data to be provided to a parameterized query
    /// when the query is executed.
    /// </summary>
    public class ExecutionContexts : IEnumerable
    {
        /// <summary>
        /// The execution contexts.
        /// </summary>
        /// <remarks>
        /// <para>Enumerating is exposed using a more limited interface,
        /// hence the explicit instance field here.</para>
        /// </remarks>
        private readonly IList<ExecutionContext> m_Contexts = new List<ExecutionContext>();

        /// <summary>
        /// Default constructor.  Caller must set
        /// the fields after constructing.
        /// </summary>
        /// <remarks>
        /// <para>Subclasses may want to do this as well.</para>
        /// </remarks>
        public ExecutionContexts()
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="metadata">The parameters metadata.</param>
        /// <param name="inputData">The data to run with.</param>
        public ExecutionContexts(IList<ParameterMetadata> metadata, IEnumerable<IList<ParameterInputValue>> inputData)
        {
            // Metadata must be set before CreateContexts, which reads it to decide which outputs
            // each context gets.
            Metadata = metadata;
            CreateContexts(inputData);
        }

        /// <summary>
        /// The number of contexts here.
        /// </summary>
        public int Count
        {
            get { return m_Contexts.Count; }
        }

        /// <summary>
        /// The metadata for the parameters.
        /// </summary>
        public IList<ParameterMetadata> Metadata { get; private set; }

        /// <summary>
        /// Retrieve execution context at the specified index.
        /// </summary>
        public ExecutionContext this[int index]
        {
            get { return m_Contexts[index]; }
        }

        /// <summary>
        /// Set result iterator for execution results.
        /// </summary>
        /// <param name="resultIterator">Result iterator.</param>
        /// <param name="numParamSetsAlreadyProvided">The number of input parameter sets already provided.</param>
        public virtual void SetResultIterator(IResults resultIterator, int numParamSetsAlreadyProvided)
        {
            // The base class does not support result iterators; subclasses that do must override
            // this.
            throw ExceptionBuilder.CreateException(Resources.FUNC_NOT_SUPPORTED);
        }

        //=======================================================================
        // IEnumerable Members
        //=======================================================================

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return m_Contexts.GetEnumerator();
        }

        //=======================================================================
        // Private Methods
        //=======================================================================

        /// <summary>
        /// Build the <see cref="ExecutionContext"/>s using our <see cref="Metadata"/> and
        /// the input data.
        /// </summary>
        /// <param name="inputData">The individual sets of input data.</param>
        private void CreateContexts(IEnumerable<IList<ParameterInputValue>> inputData)
        {
            // One context per input set, in enumeration order; an empty sequence leaves Count at
            // 0.
            foreach (IList<ParameterInputValue> inputs in inputData)
            {
                IList<ParameterOutputValue> outputs = new List<ParameterOutputValue>();
                foreach (ParameterMetadata md in Metadata)
                {
                    // Plain input parameters get no output slot, so Outputs holds only
                    // ReturnValue, InputOutput and Output parameters, in metadata order.
                    if (ParameterDirection.ReturnValue == md.Direction
                        || ParameterDirection.InputOutput == md.Direction
                        || ParameterDirection.Output == md.Direction)
                    {
                        outputs.Add(new ParameterOutputValue(md));
                    }
                }

                m_Contexts.Add(new ExecutionContext(inputs, outputs));
            }
        }
    }
}
