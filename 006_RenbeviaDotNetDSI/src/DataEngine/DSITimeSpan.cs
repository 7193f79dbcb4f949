using System;
using Renbevia.DotNetDSI.Properties;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Represents an OdbcType.IntervalDaySecond or an OdbcType.IntervalHourSecond interval.
    /// </summary>
    public class DSITimeSpan : ICloneable
    {
        //=======================================================================
        // Private Fields
        //=======================================================================

        private uint m_Day;
        /// <summary>
        /// Fields start at zero, so the default constructor yields a zero interval without calling
        /// Validate.
        /// </summary>
        private uint m_Hour;
        private uint m_Minute;
        private uint m_Second;

        //=======================================================================
        // Construction
        //=======================================================================

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <remarks>
        /// <para>Creates a <see cref="DSITimeSpan"/> instance with all fields set to 0.</para>
        /// </remarks>
        public DSITimeSpan()
        {
            this.IsNegative = false;
        }

        /// <summary>
        /// Constructor (for day-interval intervals).
        /// </summary>
        /// <param name="day">The day.</param>
        /// <param name="hour">The hour.</param>
        /// <remarks>
        /// <para>Note that the validity of the day and hour components (not 0) is checked.</para>
        /// <para>The minute, second, and fraction are set to 0.</para>
        /// </remarks>
        public DSITimeSpan(UInt32 day, UInt32 hour)
        {
            this.IsNegative = false;

            // Checks that hour is at most 23 when day is non-zero; minute and second are passed as
            // 0 because this form has none.
            Validate(day, hour, 0, 0);

            this.m_Day = day;
            this.m_Hour = hour;
        }

        /// <summary>
        /// Constructor (for hour-interval intervals).
        /// </summary>
        /// <param name="hour">The hour.</param>
        /// <param name="minute">The minute.</param>
        /// <param name="second">The second.</param>
        /// <param name="fraction">The fraction.</param>
        /// <remarks>
        /// <para>The day component is set to 0.</para>
        /// <para>Note that the validity of the minute and second components (not 0) is checked.  If they
        /// are both 0, the fraction component must be 0.</para>
        /// </remarks>
        public DSITimeSpan(UInt32 hour, UInt32 minute, UInt32 second, UInt32 fraction)
        {
            this.IsNegative = false;

            // Day is passed as 0, so hour is unbounded here; minute and second must each be at
            // most 59 once any higher field is non-zero.
            Validate(0, hour, minute, second);

            this.m_Hour = hour;
            this.m_Minute = minute;
            this.m_Second = second;
            // Fraction goes through the unchecked auto-property; no range is enforced on it.
            this.Fraction = fraction;
        }

        /// <summary>
        /// Constructor (for day-interval intervals).
        /// </summary>
        /// <param name="day">The day.</param>
        /// <param name="hour">The hour.</param>
        /// <param name="minute">The minute.</param>
        /// <param name="second">The second.</param>
        /// <param name="fraction">The fraction.</param>
        /// <remarks>
        /// <para>Note that the validity of the day and hour components (not 0), and of the minute and second components (not 0) is checked.
        /// If they are both 0, the fraction component must be 0.</para>
        /// </remarks>
        public DSITimeSpan(UInt32 day, UInt32 hour, UInt32 minute, UInt32 second, UInt32 fraction)
        {
            this.IsNegative = false;

            Validate(day, hour, minute, second);

            this.m_Day = day;
            this.m_Hour = hour;
            this.m_Minute = minute;
            this.m_Second = second;
            this.Fraction = fraction;
        }

        //=======================================================================
        // Public Properties
        //=======================================================================

        /// <summary>
        /// The day component of the interval.
        /// </summary>
        public UInt32 Day
        {
            get
            {
                return this.m_Day;
            }

            set
            {
                // Each setter validates the new value against the other stored fields, so the
                // order in which components are set can decide whether a setter throws.
                Validate(value, this.m_Hour, this.m_Minute, this.m_Second);

                this.m_Day = value;
            }
        }

        /// <summary>
        /// The fraction component of the interval.
        /// </summary>
        public UInt32 Fraction
        {
            get;
            set;
        }

        /// <summary>
        /// The hour component of the interval.
        /// </summary>
        public UInt32 Hour
        {
            get
            {
                return this.m_Hour;
            }

            set
            {
                Validate(this.m_Day, value, this.m_Minute, this.m_Second);

                this.m_Hour = value;
            }
        }

        /// <summary>
        /// Whether the interval is negative (true) or zero/positive (false).
        /// </summary>
        public Boolean IsNegative
        {
            get;
            set;
        }

        /// <summary>
        /// The minute component of the interval.
        /// </summary>
        public UInt32 Minute
        {
            get
            {
                return this.m_Minute;
            }

            set
            {
                Validate(this.m_Day, this.m_Hour, value, this.m_Second);

                this.m_Minute = value;
            }
        }

        /// <summary>
        /// The second component of the interval.
        /// </summary>
        public UInt32 Second
        {
            get
            {
                return this.m_Second;
            }

            set
            {
                Validate(this.m_Day, this.m_Hour, this.m_Minute, value);

                this.m_Second = value;
            }
        }

        /// <summary>
        /// Whether the entire interval is 0.
        /// </summary>
        private Boolean IsZeroInterval
        {
            get
            {
                return (0 == this.Day
                    && 0 == this.Hour
                    && 0 == this.Minute
                    && 0 == this.Second
                    && 0 == this.Fraction);
            }
        }

        //=======================================================================
        // Private Methods
        //=======================================================================

        /// <summary>
        /// Check day, hour, minute, second for validity.
        /// </summary>
        /// <param name="day">The day.</param>
        /// <param name="hour">The hour.</param>
        /// <param name="minute">The minute.</param>
        /// <param name="second">The second.</param>
        /// <exception cref="Renbevia.DotNetDSI.DataEngine.CoercionFailureException">If the data is invalid</exception>
        private static void Validate(
            UInt32 day,
            UInt32 hour,
            UInt32 minute,
            UInt32 second)
        {
            // Each component is bounded only when a larger unit is non-zero, so the leading unit
            // may exceed its normal range: (0, 30, 0, 0) passes, (1, 24, 0, 0) throws.
            Boolean isDaySpecified = 0 != day;
            Boolean isDayOrHourSpecified = isDaySpecified || 0 != hour;
            Boolean isDayOrHourOrMinuteSpecified = isDayOrHourSpecified || 0 != minute;

            // Check boundary conditions.
            if (isDaySpecified && 23 < hour)
            {
                throw ExceptionBuilder.CreateException(Resources.INVALID_DAYSECOND_HOUR_INTERVAL_VALUE);
            }
            if (isDayOrHourSpecified && 59 < minute)
            {
                throw ExceptionBuilder.CreateException(Resources.INVALID_DAYSECOND_MINUTE_INTERVAL_VALUE);
            }
            // Seconds alone are unbounded: (0, 0, 0, 90) passes, (0, 0, 1, 60) throws.
            if (isDayOrHourOrMinuteSpecified && 59 < second)
            {
                throw ExceptionBuilder.CreateException(Resources.INVALID_DAYSECOND_SECOND_INTERVAL_VALUE);
            }
        }

        //=======================================================================
        // Public Methods
        //=======================================================================

        #region ICloneable Members

        /// <summary>
        /// Create a deep copy of this <see cref="DSITimeSpan"/> instance.
        /// </summary>
        /// <returns>
        /// A deep copy of this <see cref="DSITimeSpan"/> instance.
        /// </returns>
        public object Clone()
        {
            // The fields are all value types, so a memberwise copy is independent of the original.
            return this.MemberwiseClone();
        }

        #endregion

        /// <summary>
        /// Test for equality of DSITimeSpan instances.
        /// </summary>
        /// <param name="obj">Must be an instance of DSITimeSpan.</param>
        /// <returns><see cref="Boolean.True"/> if equal.</returns>
        public override bool Equals(Object obj)
        {
            DSITimeSpan rhs = obj as DSITimeSpan;
            if (null == rhs)
            {
                return false;
            }

            // Zero intervals compare equal regardless of sign, so +0 and -0 are the same value.
            if (this.IsZeroInterval && rhs.IsZeroInterval)
            {
                return true;
            }

            return this.Day == rhs.Day
                && this.Hour == rhs.Hour
                && this.Minute == rhs.Minute
                && this.Second == rhs.Second
                && this.Fraction == rhs.Fraction
                && this.IsNegative == rhs.IsNegative;
        }

        /// <summary>
        /// Retrieve a hash code for this type.
        /// </summary>
        /// <returns>A hash code based on Day, Hour, Minute, Second, and Fraction.  Does <b>not</b> include the sign.</returns>
        public override int GetHashCode()
        {
            // Sign is excluded so values that Equals treats as equal (+0 and -0) hash alike.
            // Example: 1 day, 2 hours gives 1 + 2 * 2 = 5.
            return this.Day.GetHashCode()
                + 2 * this.Hour.GetHashCode()
                + 3 * this.Minute.GetHashCode()
                + 5 * this.Second.GetHashCode()
                + 7 * this.Fraction.GetHashCode();
        }
    }
}
