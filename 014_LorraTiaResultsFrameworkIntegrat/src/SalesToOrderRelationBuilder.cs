/*
 * Pairs each sale record with matching order records in two passes. The first pass reads an
 * order-number value from each sale and links every order whose value matches it exactly; a sale
 * with no usable value gets an empty link and goes no further. The second pass tries one looser
 * lookup for the sales left over and refuses any order already taken by an exact link. Each sale
 * receives exactly one Relation, and counters on the builder report the outcome.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
	public class SalesToOrderRelationBuilder
	{
		public OptimizedOrdinalStore Orders;
		public OptimizedOrdinalStore Sales;
		/// <summary>
		/// Optional; when set, it receives a stepped progress update before each sale in either
		/// pass.
		/// </summary>
		public IntegrationMeta.IntegrationSubscriptionEvent Event;
		
		/// <summary>
		/// TotalMatched counts sales with any link, while ExactMatches counts linked order records,
		/// so one sale with two exact orders adds 1 and 2.
		/// </summary>
		public int TotalMatched;
		public int TotalProcessed;
		public int DuplicatesStopped;
		public int ExactMatches;
		public int InexactMatches;
		
		public List<OptimizedOrdinalStoreRecord> Unmatched;
		public List<OptimizedOrdinalStoreRecord> NoOrderNumber;
		
		public SalesToOrderRelationBuilder(OptimizedOrdinalStore sales, OptimizedOrdinalStore orders, IntegrationMeta.IntegrationSubscriptionEvent progressEvent)
		{
			Orders = orders;
			Sales = sales;
			Event = progressEvent;
		}
		
		/// <summary>
		/// Resets all counters, so repeated calls report only the latest run. The output holds
		/// first-pass results in sale order, followed by second-pass results for the leftover
		/// sales.
		/// </summary>
		public Relation[] GetRelations()
		{
			List<Relation> output = new List<Relation>();
			
			
			TotalMatched = 0;
			TotalProcessed = 0;
			DuplicatesStopped = 0;
			ExactMatches = 0;
			InexactMatches = 0;
			Unmatched = new List<OptimizedOrdinalStoreRecord>();
			NoOrderNumber = new List<OptimizedOrdinalStoreRecord>();
			
			var salesAnalyzer = new HeuristicAnalyzer(Sales);
			var ordersAnalyzer = new HeuristicAnalyzer(Orders);
			
			
			var salesFieldsResult = salesAnalyzer.FindFields("order number", null, new String[]{"order", "num"});
			var ordersFieldsResult = ordersAnalyzer.FindFields("order number", null, new String[]{"order", "num"});
			
			var exactMatches = new List<OptimizedOrdinalStoreRecord>();
			var unfound = new List<OptimizedOrdinalStoreRecord>();
			
			int total1 = Sales.List.Count;
			int progress1 = 0;
			
			foreach (var sale in Sales.List)
			{
				if (Event != null)
				{
					var args = new FENMEDORProgressMadeArgs();
					args.IsSteppedProgress = true;
					args.Max = total1;
	 				args.Progress = progress1;
					// Progress is reported before it is incremented, so messages start at 0 of N.
					args.Message = "Linking order "+progress1+" of "+total1+" to its licenses.";
	
					Event(args);
				}
				
				TotalProcessed++;
				
				
				progress1++;
				
				// The score favours values with digits: "AB-1234" has four and scores 2, "No. 5"
				// scores 1, and a value with no digits scores 0.
				var orderFindHeuristics = salesAnalyzer.FindWeighted (salesFieldsResult, sale, delegate(string str) {
				                            	int intCount = countInts(str);

				                            	return intCount >= 3 ? 2 : (intCount > 0 ? 1 : 0);
				                            });
				
				// A sale without a usable value gets an empty inexact link and is not retried in
				// the second pass.
				if (orderFindHeuristics == null)
				{
					output.Add(new Relation(){
					           	children = new OptimizedOrdinalStoreRecord[0],
					           	parent = sale,
					           	childStore = Orders,
					           	parentStore = Sales,
					           	isExact = false
					           });
					continue;
				}
				
				var exacts = ordersAnalyzer.FindExactMatches(ordersFieldsResult, orderFindHeuristics.Trim());
				
				if (exacts.Length > 0)
				{
					// Recorded so the second pass cannot hand these orders to another sale.
					exactMatches.AddRange(exacts);
					ExactMatches+=exacts.Length;
					TotalMatched++;
					output.Add(new Relation(){
					           	children = exacts,
					           	parent = sale,
					           	childStore = Orders,
					           	parentStore = Sales,
					           	isExact = true
					           });
				}
				else
				{
					unfound.Add(sale);
				}
			}
			
			int total = unfound.Count;
			int progress = 0;
			
			foreach (var sale in unfound)
			{		
				if (Event != null)
				{
					var args = new FENMEDORProgressMadeArgs();
					args.IsSteppedProgress = true;
					args.Max = total;
	 				args.Progress = progress;
					args.Message = "Attempting inexact link for order "+progress+" of "+total+" to its licenses.";
	
					Event(args);
				}
				
				progress++;
				
				// Recomputed the same way as in the first pass, which returned a value for this
				// sale.
				var orderFindHeuristics = salesAnalyzer.FindWeighted (salesFieldsResult, sale, delegate(string str) {
				                            	int intCount = countInts(str);

				                            	return intCount >= 3 ? 2 : (intCount > 0 ? 1 : 0);
				                            });
				
				var order = ordersAnalyzer.FindByValue(ordersFieldsResult, orderFindHeuristics.Trim(), 3);
				
				if (order == null)
				{
					output.Add(new Relation(){
					           	children = new OptimizedOrdinalStoreRecord[0],
					           	parent = sale,
					           	childStore = Orders,
					           	parentStore = Sales,
					           	isExact = false
					           });
					
					continue;
				}
				else if (exactMatches.Contains(order))
				{
					// The looser lookup found an order that another sale already holds exactly, so
					// this sale stays unlinked.
					DuplicatesStopped++;
					
					output.Add(new Relation(){
					           	children = new OptimizedOrdinalStoreRecord[0],
					           	parent = sale,
					           	childStore = Orders,
					           	parentStore = Sales,
					           	isExact = false
					           });
					
					continue;
				}
				else
				{
					InexactMatches++;
					TotalMatched++;
					
					output.Add(new Relation(){
					           	parent = sale,
					           	parentStore = Sales,
					           	children = new OptimizedOrdinalStoreRecord[]{order},
					           	childStore = Orders,
					           	isExact = false
					           });
				}
			}
			
			return output.ToArray();
		}
		
		/// <summary>
		/// Counts digit characters; for "a1b22" the result is 3.
		/// </summary>
		public static int countInts(string x)
		{
			int i = 0;
			
			for (int y = 0; y < x.Length; y++)
			{
				if ("0123456789".Contains(x.ToLower()[y]))
					i++;
			}
			
			return i;
		}
	}
}
