/*
 * Converts a DateTime to a NodaTime Instant and back to local time, and expresses an Instant as
 * seconds or milliseconds since the Unix epoch.
 */
using System;
using NodaTime;

namespace cytelor
{
	public static class NodaTimeExtensions
	{
		public static Instant ToInstant(this DateTime source)
		{
			// The input's Kind is overwritten with Local, so every value is read as local
			// wall-clock time before it is shifted to UTC.
			return Instant.FromDateTimeUtc(DateTime.SpecifyKind(source, DateTimeKind.Local).ToUniversalTime());
		}

		public static int ToUnixTimestamp( this Instant source )
		{
			// The int cast drops any fractional part, so 1.9 seconds after the epoch gives 1.
			return ( int )( source - Instant.FromUnixTimeTicks( 0 ) ).ToTimeSpan().TotalSeconds;
		}

		public static long ToMillisecondsSinceUnixEpoch( this Instant source )
		{
			return ( long )( source - Instant.FromUnixTimeTicks( 0 ) ).ToTimeSpan( ).TotalMilliseconds;
		}

		public static DateTime ToLocalTime( this Instant source )
		{
			// Uses the machine's default time zone as reported by the TZDB provider.
			return source.InZone( DateTimeZoneProviders.Tzdb.GetSystemDefault( ) ).ToDateTimeOffset( ).LocalDateTime;
		}
	}
}
