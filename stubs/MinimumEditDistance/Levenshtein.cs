// Stand-in for MinimumEditDistance.Levenshtein (not served by NuGet): the distance comes from
// the Fastenshtein package, which counts a substitution as 1.
using System;

namespace MinimumEditDistance
{
    public static class Levenshtein
    {
        public static int CalculateDistance(string s, string t, int substitutionCost)
        {
            if (substitutionCost != 1) throw new ArgumentOutOfRangeException(nameof(substitutionCost), "Only a substitution cost of 1 is supported.");
            return Fastenshtein.Levenshtein.Distance(s, t);
        }
    }
}
