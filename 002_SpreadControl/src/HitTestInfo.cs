/*
 * Describes where a point falls in the grid: a HitTestType naming the area and a HitTestInfo
 * pairing it with column and row indexes, both shown as strings through their converters. Fields
 * are set only by the constructors, so an instance never changes.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

namespace SpreadControl
{
	/// <summary>
	/// HitTestType.
	/// </summary>
	[Serializable, TypeConverter( typeof(HitTestTypeConverter) )]
	public enum HitTestType 
	{
		/// <summary>
		/// Values are separate bits; a combined value such as 3 reaches HitTestTypeConverter's
		/// default case and shows as an empty string.
		/// </summary>
		None=0,
		Cell=1,
		ColumnHeader=2,
		RowHeader=4
	}

	/// <summary>
	/// HitTestInfo
	/// </summary>
	[Serializable, TypeConverter( typeof(HitTestInfoConverter) )]
	public class HitTestInfo 
	{
	
		private int _column;
		private int _row;
		private HitTestType _type;

		/// <summary>
		/// A shared no-hit result holding -1, -1 and None.
		/// </summary>
		public static readonly HitTestInfo Nowhere = new HitTestInfo();

		/// <summary>
		/// HitTestInfo
		/// </summary>
		public HitTestInfo()
		{
			_column = -1;
			_row = -1;
			_type = HitTestType.None;
		}

		/// <summary>
		/// HitTestInfo
		/// </summary>
		public HitTestInfo(int column, int row, HitTestType type)
		{
			// Values are stored unchecked, so callers pass -1 where an index does not apply.
			_column = column;
			_row = row;
			_type = type;
		}

		/// <summary>
		/// ヒットしたカラムを表わすかラムレコードの前のインデックスです。
		/// ヒット結果のタイプがテーブル列またはセルが属している行を指定できない場合は-1です。
		/// </summary>
		public int Column
		{
			get 
			{
				return _column;
			}
		}

		/// <summary>
		/// 行を表わす、このメソッドを指定してのインデックスです。
		/// タイプテーブル行またはテーブル列でない場合は-1 です。
		/// </summary>
		public int Row
		{
			get 
			{
				return _row;
			}
		}

		/// <summary>
		/// テストに対して今見たまま返すHitTestType値のひとつです。列ヘッダー、行ヘッダー、データーセルのどにか。
		/// </summary>
		public HitTestType Type
		{
			get 
			{
				return _type;
			}
		}
	}
}
