/*
 * Pairs a position number with a row number to identify one planner cell; both are stored
 * unchecked, and the parameterless constructor leaves them zero.
 */
namespace BRIRENEX.WebPlanner
{
	internal class PlannerCell
	{
		private int _positionNumber;
		private int _rowNumber;
		
		public PlannerCell(){}
		public PlannerCell(int positionNumber, int rowNumber)
		{
			_positionNumber = positionNumber;
			_rowNumber = rowNumber;
		}

		public int PositionNumber
		{
			get{return _positionNumber;}
			set{_positionNumber = value;}
		}
		public int RowNumber
		{
			get{return _rowNumber;}
			set{_rowNumber = value;}
		}
	}
}
