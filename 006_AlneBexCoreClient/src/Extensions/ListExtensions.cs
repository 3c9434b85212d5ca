/*
 * Picks a relay resource from a list: HttpRelay takes the first and RandomHybridConnection picks
 * one at random; both return null for an empty list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AlneBex.Common.ServiceModel.Azure;

namespace AlneBex.Core.Client.Extensions
{
    public static class ListExtensions
    {
		/// <summary>
		/// Shared across calls and seeded from the current millisecond, so the seed is between 0
		/// and 999.
		/// </summary>
		private static Random randomizer = new Random(DateTime.Now.Millisecond);
        public static AzureRelayResource HttpRelay(this List<AzureRelayResource> resources)
        {
            if (resources.Count >= 1)
                return resources[0];
            return null;
        }


        public static AzureRelayResource RandomHybridConnection(this List<AzureRelayResource> resources)
        {
            if (resources.Count == 1)
                return resources[0];
            if (resources.Count > 1)
                return resources[randomizer.Next(0, resources.Count)];
            return null;
        }
        
    }
}
