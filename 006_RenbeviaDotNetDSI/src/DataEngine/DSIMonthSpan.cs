using System;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Represents an OdbcType.IntervalMonth or an OdbcType.IntervalYear interval.
    /// </summary>
    public class DSIMonthSpan : ICloneable
    {
        //=======================================================================
        // Private Fields
        //=======================================================================

        private UInt32 m_Year;
        /// <summary>
        /// Fields start at zero, so the default constructor yields a zero interval without calling
        /// Validate.
        /// </summary>
        private UInt32 m_Month;

        //=======================================================================
        // Construction
        //=======================================================================

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <remarks>
        /// <para>Creates a <see cref="DSIMonthSpan"/> instance with all fields set to 0.</para>
        /// </remarks>
        public DSIMonthSpan()
        {
            this.IsNegative = false;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="year">The year component of the interval.</param>
        /// <param name="month">The month component of the interval.</param>
        /// <remarks>
        /// <para>Note that the validity of the year and month components (not 0, month between 0 and 11 inclusive)
        /// is checked.</para>
        /// </remarks>
        public DSIMonthSpan(UInt32 year, UInt32 month)
        {
            this.IsNegative = false;

            // Validation happens before either field is assigned, so a rejected pair leaves the
            // instance unchanged.
            Validate(year, month);

            this.Year = year;
            this.Month = month;
        }

        //=======================================================================
        // Public Properties
        //=======================================================================

        /// <summary>
        /// Whether the interval is negative (true) or zero/positive (false).
        /// </summary>
        public Boolean IsNegative
        {
            get;
            set;
        }

        /// <summary>
        /// The month component of the interval.
        /// </summary>
        public UInt32 Month
        {
            get
            {
                return this.m_Month;
            }

            set
            {
                // Month is validated against the current year, so setting Year first and Month
                // second can succeed where the reverse order throws.
                Validate(this.m_Year, value);

                this.m_Month = value;
            }
        }

        /// <summary>
        /// The year component of the interval.
        /// </summary>
        public UInt32 Year
        {
            get
            {
                return this.m_Year;
            }

            set
            {
                // Setting a non-zero year is rejected while the stored month exceeds 11; a
                // month-only interval such as 30 months is allowed only while Year is 0.
                Validate(value, this.m_Month);

                this.m_Year = value;
            }
        }

        /// <summary>
        /// Whether the entire interval is 0.
        /// </summary>
        private Boolean IsZeroInterval
        {
            get
            {
                return (0 == this.Month && 0 == this.Year);
            }
        }

        //=======================================================================
        // Private Methods
        //=======================================================================

        /// <summary>
        /// Check year, month for validity.
        /// </summary>
        /// <param name="year">The year.</param>
        /// <param name="month">The month.</param>
        /// <exception cref="Renbevia.DotNetDSI.DataEngine.CoercionFailureException">If the data is invalid</exception>
        private static void Validate(UInt32 year, Int64 month)
        {
            // Check boundary conditions.
            if (0 != year && 11 < month)
            {
                throw ExceptionBuilder.CreateException(Resources.INVALID_YEARMONTH_INTERVAL_VALUE);
            }
        }

        //=======================================================================
        // Public Methods
        //=======================================================================

        #region ICloneable Members

        /// <summary>
        /// Create a deep copy of this <see cref="DSIMonthSpan"/> instance.
        /// </summary>
        /// <returns>
        /// A deep copy of this <see cref="DSIMonthSpan"/> instance.
        /// </returns>
        public Object Clone()
        {
            // The fields are all value types, so a memberwise copy is independent of the original.
            return this.MemberwiseClone();
        }

        #endregion

        /// <summary>
        /// Test for equality of DSIMonthSpan instances.
        /// </summary>
        /// <param name="obj">Must be an instance of DSIMonthSpan.</param>
        /// <returns><see cref="Boolean.True"/> if equal.</returns>
        public override bool Equals(object obj)
        {
            DSIMonthSpan rhs = obj as DSIMonthSpan;
            if (null == rhs)
            {
                return false;
            }

            // Zero intervals compare equal regardless of sign, so +0 and -0 are the same value.
            if (this.IsZeroInterval && rhs.IsZeroInterval)
            {
                return true;
            }

            return this.Month == rhs.Month
                && this.Year == rhs.Year
                && this.IsNegative == rhs.IsNegative;
        }

        /// <summary>
        /// Retrieve a hash code for this type.
        /// </summary>
        /// <returns>A hash code based on Year, and Month.  Does <b>not</b> include the sign.</returns>
        public override int GetHashCode()
        {
            // The sign is left out so that +0 and -0, which Equals treats as equal, also hash
            // alike. Example: year 1, month 3 gives 3 + 2 * 1 = 5.
            return this.Month.GetHashCode()
                + 2 * this.Year.GetHashCode();
        }
    }
}
