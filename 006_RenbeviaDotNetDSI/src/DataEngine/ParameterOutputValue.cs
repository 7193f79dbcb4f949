using System.ComponentModel;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Data can be set after construction so the output value can be filled in once it is known;
    /// Metadata is fixed at construction.
    /// </summary>
    public class ParameterOutputValue
    {
        /// <summary>
        /// Gets the data provided for this parameter.
        /// </summary>
        /// <remarks>The type of the data should match that described by the metadata.</remarks>
        [DefaultValue(null)]
        public object Data { get; set; }

        /// <summary>
        /// Gets the parameter metadata.
        /// </summary>
        public ParameterMetadata Metadata { get; private set; }

        /// <summary>
        /// Initializes a new instance of the ParameterOutputValue class.
        /// </summary>
        /// <param name="metadata">The parameter metadata.</param>
        internal ParameterOutputValue(ParameterMetadata metadata)
        {
            // Data stays null until it is assigned.
            Metadata = metadata;
        }
    }
}
