/*
 * Picks one relay resource from a list: the first for HTTP, or a uniformly random entry for hybrid
 * connections; both return null for an empty list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AlneBex.ServiceModel.Azure;

namespace AlneBex.Client.Extensions
{
	public static class ListExtensions
	{
		/// <summary>
		/// Shared by all calls and seeded from the current millisecond, which lies between 0 and
		/// 999.
		/// </summary>
		static Random randomizer = new Random (DateTime.Now.Millisecond);

		public static AzureRelayResource HttpRelay (this List<AzureRelayResource> resources)
		{
			return resources.Count >= 1 ? resources [0] : null;
		}

		public static AzureRelayResource RandomHybridConnection (this List<AzureRelayResource> resources)
		{
			if (resources.Count == 1)
				return resources [0];

			if (resources.Count > 1)
				return resources [randomizer.Next (0, resources.Count)];

			return null;
		}
	}
}
