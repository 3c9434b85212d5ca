/*
 * Picks the columns of a record store whose names are closest to a template, and uses them to pull
 * values from records or to find records. FindFields builds the ordered column list with edit
 * distances, and every other method takes that result as input. Values are then chosen by first
 * non-blank, by a score function, or by a score weighted by name closeness. Records are matched by
 * the smallest edit distance from any chosen column's value to a search string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using MinimumEditDistance;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
	public class HeuristicAnalyzer
	{
		private OptimizedOrdinalStore _store;

		public HeuristicAnalyzer(OptimizedOrdinalStore target)
		{
			_store = target;
		}

		/// <summary>
		/// A column is kept only if it contains every mustContain string and does not contain the
		/// lowercased exclude string. Kept columns are returned in order of rising edit distance
		/// from the template.
		/// </summary>
		public FieldSearchResults FindFields(string template, string exclude = null, params string[] mustContain)
		{
			List<string> fieldsToCheck = new List<string>();

			foreach(string fname in _store.Columns)
			{
				bool included = false;
				foreach(string contains in mustContain)
				{
					// Marks the column as rejected as soon as any required substring is missing.
					if(!fname.Contains(contains))
						included = true;
				}
				if (!included)
				{
					if (exclude == null || !fname.Contains(exclude.ToLower()))
						fieldsToCheck.Add(fname);
				}
			}

			var subscores = new Tuple<int, int>[fieldsToCheck.Count()];
			int[] ordinals = new int[fieldsToCheck.Count()];
			int[] distances = new int[fieldsToCheck.Count()];
			for(int i = 0; i < fieldsToCheck.Count(); i++)
			{
				var fieldName = fieldsToCheck[i];
				subscores[i] = new Tuple<int, int>(_store.getOrdinal(fieldName), Levenshtein.CalculateDistance(template, fieldName, 1));
			}

			// OrderBy is stable, so columns with equal distance keep the store's column order.
			subscores = subscores.OrderBy(x => x.Item2).ToArray();
			
			for(int i = 0; i < subscores.Length; i++)
			{
				ordinals[i] = subscores[i].Item1;
				distances[i] = subscores[i].Item2;
			}

			return new FieldSearchResults() { fieldOrdinals = ordinals, distanceScores = distances };
		}

		/// <summary>
		/// Returns the value of the closest-named column that is not blank, or "" if every column
		/// is blank.
		/// </summary>
		public string FindFirstData(FieldSearchResults fields, OptimizedOrdinalStoreRecord record)
		{
			foreach(int ordinal in fields.fieldOrdinals)
				if (!string.IsNullOrWhiteSpace(record[ordinal]))
				{
					return record[ordinal];
				}
			return "";
		}

		public string Find(FieldSearchResults fields, OptimizedOrdinalStoreRecord record, Func<string, int> scoreFunction)
		{
			List<string> schoolValues = new List<string>();

			foreach(int ordinal in fields.fieldOrdinals)
			{
				schoolValues.Add(record[ordinal]);
			}

			// Takes the value with the highest score. When scores tie, the value from the
			// closer-named column wins, because the ordering is stable.
			return schoolValues.OrderByDescending(scoreFunction).First();
		}

		public string FindWeighted(FieldSearchResults fields, OptimizedOrdinalStoreRecord record, Func<string, int> scoreFunction)
		{
			double[] normalized = new double[fields.fieldOrdinals.Length];
			double largestScore = fields.distanceScores.DefaultIfEmpty(0).Max();
			for(int i = 0; i < fields.distanceScores.Length; i++)
			{
				// Turns each distance into a weight between 0 and 1, with closer names getting
				// more weight. For example, distances 2, 5 and 10 give 0.8, 0.5 and 0.
				normalized[i] = (largestScore - fields.distanceScores[i]) / largestScore;
			}

			Tuple<string, double>[] schoolValues = new Tuple<string, double>[fields.fieldOrdinals.Length];

			for(int i = 0; i < fields.fieldOrdinals.Length; i++)
			{
				schoolValues[i] = new Tuple<string, double>(record[fields.fieldOrdinals[i]], normalized[i]);
			}

			// Ranks values by score times weight and keeps only those with a positive score. A
			// value from the farthest column can still be returned if it is the only one with a
			// positive score.
			var finalChoice = schoolValues.OrderByDescending(x => scoreFunction(x.Item1) * x.Item2).Where(x => scoreFunction(x.Item1) > 0).Select(x => x.Item1);

			if (finalChoice.Count() == 0)
				return null;

			return finalChoice.First();
		}

		/// <summary>
		/// Each record's score is the smallest distance between toFind and any chosen column's
		/// trimmed value. Records above maxEditDistance are dropped, and the lowest-scoring record
		/// is returned, or null if none remain.
		/// </summary>
		public OptimizedOrdinalStoreRecord FindByValue(FieldSearchResults fields, string toFind, int maxEditDistance = 20)
		{
			List<Tuple<OptimizedOrdinalStoreRecord, int>> scores = new List<Tuple<OptimizedOrdinalStoreRecord, int>>();
			foreach(var entry in _store.List)
			{
				Tuple<string, int>[] temp = new Tuple<string, int>[fields.fieldOrdinals.Length];
				// Acts as a starting value larger than any accepted distance, so a search with no
				// columns matches no record.
				int minimum = 1000;
				for(int i = 0; i < fields.fieldOrdinals.Length; i++)
				{
					string euid = entry[fields.fieldOrdinals[i]].Trim();
					int distance = Levenshtein.CalculateDistance(toFind, euid, 1);
					temp[i] = new Tuple<string, int>(euid, distance);

					if (distance < minimum)
						minimum = distance;
				}

				if (minimum <= maxEditDistance)
					scores.Add(new Tuple<OptimizedOrdinalStoreRecord, int>(entry, minimum));
			}

			if (scores.Count() == 0)
				return null;
			
			return scores.OrderBy(x => x.Item2).Select(x => x.Item1).First();
		}

		/// <summary>
		/// With a limit of 0, only records where some chosen column's trimmed value has distance 0
		/// from toFind qualify. Since every score is then 0, the stable sort keeps the store's
		/// order.
		/// </summary>
		public OptimizedOrdinalStoreRecord[] FindExactMatches(FieldSearchResults fields, string toFind)
		{
			int maxEditDistance = 0;
			List<Tuple<OptimizedOrdinalStoreRecord, int>> scores = new List<Tuple<OptimizedOrdinalStoreRecord, int>>();
			foreach (var entry in _store.List)
			{
				Tuple<string, int>[] temp = new Tuple<string, int>[fields.fieldOrdinals.Length];
				int minimum = 1000;
				for (int i = 0; i < fields.fieldOrdinals.Length; i++)
				{
					string euid = entry[fields.fieldOrdinals[i]].Trim();
					int distance = Levenshtein.CalculateDistance(toFind, euid, 1);
					temp[i] = new Tuple<string, int>(euid, distance);

					if (distance < minimum)
						minimum = distance;
				}

				if (minimum <= maxEditDistance)
					scores.Add(new Tuple<OptimizedOrdinalStoreRecord, int>(entry, minimum));
			}

			if (scores.Count() == 0)
				return new OptimizedOrdinalStoreRecord[0];

			return scores.OrderBy(x => x.Item2).Select(x => x.Item1).ToArray();
		}
	}

	/// <summary>
	/// The two arrays run in parallel: index i holds a column ordinal and its name distance, sorted
	/// by rising distance.
	/// </summary>
	public class FieldSearchResults
	{
		public int[] fieldOrdinals;
		public int[] distanceScores;
	}
}
