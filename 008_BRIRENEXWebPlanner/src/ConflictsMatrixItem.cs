/*
 * Plain holder for three byte values, X, Y and Z, each limited to 0–255 by its type and set
 * without checks.
 */
using System;

namespace BRIRENEX.WebPlanner 
{
	internal class ConflictsMatrixItem
	{
		Byte _x;
		Byte _y;
		Byte _z;
    
		public Byte X
		{
			get {
				return this._x;
			}
			set {
				this._x = value;
			}
		}

		public Byte Y
		{
			get 
			{
				return this._y;
			}
			set 
			{
				this._y = value;
			}
		}

		public Byte Z
		{
			get 
			{
				return this._z;
			}
			set 
			{
				this._z = value;
			}
		}
	}
}
