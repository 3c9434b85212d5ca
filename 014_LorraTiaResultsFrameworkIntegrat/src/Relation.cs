/*
 * Pairs one parent record with its matched child records and both stores, flagging exact matches.
 */
namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
	public class Relation
	{
		public OptimizedOrdinalStore parentStore;
		public OptimizedOrdinalStore childStore;
		public OptimizedOrdinalStoreRecord parent;
		public OptimizedOrdinalStoreRecord[] children;
		public bool isExact;
	}
}
