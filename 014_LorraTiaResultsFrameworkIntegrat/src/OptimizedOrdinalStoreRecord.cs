/*
 * Exposes one row of string values by ordinal or by column name, using its owning store to turn
 * names into ordinals.
 */
namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
	public class OptimizedOrdinalStoreRecord
	{
		OptimizedOrdinalStore _parent;
		string[] _data;
		public string this[int ordinal]
		{
			get
			{
				// Ordinal -1 reads as an empty string rather than indexing the row.
				return ordinal == -1 ? "" : _data[ordinal];
			}
		}
		
		public string this[string column]
		{
			get
			{
				return this[_parent.getOrdinal(column)];
			}
		}
		
		public OptimizedOrdinalStoreRecord(string[] data, OptimizedOrdinalStore parent)
		{
			_data = data;
			_parent = parent;
		}
	}
}
