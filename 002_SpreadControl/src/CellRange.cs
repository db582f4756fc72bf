using System;
using System.ComponentModel;

namespace SpreadControl
{
	/// <summary>
	/// A merged block of cells, from (Left, Top) to (Right, Bottom) inclusive.
	/// セルブロックの範囲です。
	/// </summary>
	[Serializable, TypeConverter( typeof(CellRangeConverter) )]
	public class CellRange
	{
		private int _left;
		private int _top;
		private int _right;
		private int _bottom;

		public CellRange(int left, int top, int right, int bottom)
		{
			_left = left;
			_top = top;
			_right = right;
			_bottom = bottom;
		}

		public int Left
		{
			get { return _left; }
		}

		public int Top
		{
			get { return _top; }
		}

		public int Right
		{
			get { return _right; }
			set { _right = value; }
		}

		public int Bottom
		{
			get { return _bottom; }
			set { _bottom = value; }
		}

		/// <summary>
		/// True when the cell lies inside the block.
		/// </summary>
		public bool Contains(int column, int row)
		{
			return column >= _left && column <= _right && row >= _top && row <= _bottom;
		}
	}
}
