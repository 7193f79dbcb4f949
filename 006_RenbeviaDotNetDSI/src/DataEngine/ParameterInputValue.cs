using System.ComponentModel;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// An input parameter value. Either it carries data, or it is built with no data and marked as
    /// a default value or as pushed.
    /// </summary>
    public class ParameterInputValue
    {
        /// <summary>
        /// Gets the data provided for this parameter.
        /// </summary>
        /// <remarks>The type of the data should match that described by the metadata.</remarks>
        [DefaultValue(null)]
        public object Data { get; private set; }

        /// <summary>
        /// Gets a value indicating whether the default value was used.
        /// </summary>
        [DefaultValue(false)]
        public bool IsDefaultValue { get; private set; }

        /// <summary>
        /// Gets a value indicating whether the parameter was pushed as output from a proximal operator.
        /// </summary>
        [DefaultValue(false)]
        public bool IsPushed { get; private set; }
        
        /// <summary>
        /// Gets the parameter metadata.
        /// </summary>
        public ParameterMetadata Metadata { get; private set; }

        /// <summary>
        /// Initializes a new instance of the ParameterInputValue class.
        /// </summary>
        /// <param name="data">The input data.</param>
        /// <param name="metadata">The parameter metadata.</param>
        public ParameterInputValue(object data, ParameterMetadata metadata)
        {
            // Data may be null; a null here with both flags false is not the same as using the
            // default value.
            Data = data;
            Metadata = metadata;
            IsDefaultValue = false;
            IsPushed = false;
        }

        /// <summary>
        /// Initializes a new instance of the ParameterInputValue class.
        /// </summary>
        /// <param name="metadata">The parameter metadata.</param>
        /// <param name="isDefault">Whether the default value was used.</param>
        /// <param name="isPushed">Whether the parameter was pushed as output from a proximal operator.</param>
        public ParameterInputValue(ParameterMetadata metadata, bool isDefault, bool isPushed)
        {
            // Data stays null in this form, so callers must check IsDefaultValue or IsPushed
            // rather than Data to tell what was supplied.
            Data = null;
            Metadata = metadata;
            IsDefaultValue = isDefault;
            IsPushed = isPushed;
        }
    }
}
