using System;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Information about a parameter (a position in a parameterized query)
    /// that is supplied by a driver.
    /// </summary>
    public class ParameterMetadata
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="number">Parameter number.</param>
        /// <param name="direction">Parameter direction.</param>
        /// <param name="typeMetadata">Parameter type metadata.</param>
        /// <param name="isCaseSensitive">Whether this input parameter is case sensitive.</param>
        /// <param name="name">Parameter name.</param>
        /// <param name="nullability">Parameter nullability.</param>
        public ParameterMetadata(
            int number,
            ParameterDirection direction,
            TypeMetadata typeMetadata,
            String name,
            Boolean isCaseSensitive,
            Nullability nullability)
        {
            this.Direction = direction;
            this.IsCaseSensitive = isCaseSensitive;
            this.Name = name;
            this.Nullability = nullability;
            this.Number = number;
            this.TypeMetadata = typeMetadata;

            // -1 marks the length as unknown, which treats input data as null-terminated and
            // output data as variable-length.
            Length = -1;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="number">Parameter number.</param>
        /// <param name="direction">Parameter direction.</param>
        /// <param name="typeMetadata">Parameter type metadata.</param>
        /// <param name="isCaseSensitive">Whether this input parameter is case sensitive.</param>
        /// <remarks>
        /// <para>Sets name to <c>null</c> and <see cref="Renbevia.DotNetDSI.DataEngine.Nullability"/>
        /// to <see cref="Unknown"/>.</para>
        /// </remarks>
        public ParameterMetadata(
            int number,
            ParameterDirection direction,
            TypeMetadata typeMetadata,
            Boolean isCaseSensitive)
        {
            this.Direction = direction;
            this.IsCaseSensitive = isCaseSensitive;
            // Name and Nullability are set explicitly because this form takes no arguments for
            // them.
            this.Number = number;
            this.TypeMetadata = typeMetadata;
            this.Name = null;
            this.Nullability = Nullability.Unknown;

            Length = -1;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="number">Parameter number.</param>
        /// <param name="direction">Parameter direction.</param>
        /// <param name="typeMetadata">Parameter type metadata.</param>
        /// <param name="length">Parameter length (only meaningful for character types).</param>
        /// <param name="name">Parameter name.</param>
        /// <param name="isCaseSensitive">Whether this input parameter is case sensitive.</param>
        /// <param name="nullability">Parameter nullability.</param>
        public ParameterMetadata(
            int number,
            ParameterDirection direction,
            TypeMetadata typeMetadata,
            Int64 length,
            string name,
            Boolean isCaseSensitive,
            Nullability nullability)
        {
            this.Direction = direction;
            this.IsCaseSensitive = isCaseSensitive;
            // This form sets the length as given; nothing checks that it is -1 or non-negative.
            this.Length = length;
            this.Name = name;
            this.Nullability = nullability;
            this.Number = number;
            this.TypeMetadata = typeMetadata;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="number">Parameter number.</param>
        /// <param name="direction">Parameter direction.</param>
        /// <param name="typeMetadata">Parameter type metadata.</param>
        /// <param name="length">Parameter length (only meaningful for character types).</param>
        /// <param name="isCaseSensitive">Whether this input parameter is case sensitive.</param>
        /// <remarks>
        /// <para>Sets name to <c>null</c> and <see cref="Renbevia.DotNetDSI.DataEngine.Nullability"/>
        /// to <see cref="Unknown"/>.</para>
        /// </remarks>
        public ParameterMetadata(
            int number,
            ParameterDirection direction,
            TypeMetadata typeMetadata,
            Int64 length,
            Boolean isCaseSensitive)
        {
            this.Direction = direction;
            this.IsCaseSensitive = isCaseSensitive;
            this.Length = length;
            this.Number = number;
            this.TypeMetadata = typeMetadata;
            // Name is null here, meaning names are not supported for this parameter.
            this.Name = null;
            this.Nullability = Nullability.Unknown;
        }


        /// <summary>
        /// The parameter's direction (input, input/output, ...).
        /// </summary>
        public ParameterDirection Direction { get; set; }

        /// <summary>
        /// Whether this input parameter is case sensitive.
        /// </summary>
        public Boolean IsCaseSensitive { get; set; }

        /// <summary>
        /// The parameter's length, only valid for character parameters.
        /// </summary>
        /// <remarks>
        /// <para>Specify the non-negative length of the parameter data in this field.  The length only
        /// applies to character data types, and it connotates the number of characters.
        /// </para>
        /// <para>
        /// Specify <c>-1</c> to signify unknown/unspecified parameter
        /// length.  For input parameter this means Renbevia will treat the
        /// parameter data as null-terminated.  For input/output and output
        /// parameters this means the parameter data is variable-length, and
        /// Renbevia will call back into your driver to get the size and data,
        /// or potentially further data.
        /// </para>
        /// </remarks>
        public Int64 Length { get; set; }

        /// <summary>
        /// The parameter's name (<c>null</c> if not supported).
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// The parameter's nullability.
        /// </summary>
        public Nullability Nullability { get; set; }

        /// <summary>
        /// The parameter number referenced in the SELECT or INSERT/UPDATE statement.  Starts at <c>1</c>.
        /// </summary>
        public int Number { get; private set; }

        /// <summary>
        /// The runtime type of the parameter value, which specifies in abstract
        /// terms how to represent the parameter's value in memory (as well as other
        /// properties such as precision and scale to further constrain the value).
        /// </summary>
        public TypeMetadata TypeMetadata { get; private set; }
    }
}
