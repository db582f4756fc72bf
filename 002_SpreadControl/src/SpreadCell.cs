using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;

namespace SpreadControl
{
	/// <summary>
	/// Behaves like a cell object in the grid. It contains several properties to define the appearance 
	/// of a single cell.
	/// SpreadCell を使用すると、グリッド内のセルの表示を定義できます。
	/// </summary>
	[Serializable, TypeConverter( typeof(SpreadCellConverter) )]
	public class SpreadCell 
	{
		private int _columnNumber;
		private int _rowNumber;
		/// <summary>
		/// Every cell starts with one shared Font object; a font assigned later is shared too, so
		/// nothing here disposes it.
		/// </summary>
		private static readonly Font defaultFont = new Font("ＭＳ ゴシック",9f);
		private Font _font = defaultFont;
		/// <summary>
		/// new Color() is Color.Empty. Callers can read Empty as "not set" and fall back to the
		/// column or row colors.
		/// </summary>
		private Color _forecolor=new Color();
		private Color _backcolor=new Color();
		private Color _bordercolor=new Color();
		private float _borderwidth=1;
	
		public SpreadCell()
		{
			// The default constructor marks the coordinates as -1, meaning the cell is not tied to
			// a position.
			_columnNumber=-1;
			_rowNumber=-1;
		}

		public SpreadCell(int column,int row)
		{
			_columnNumber=column;
			_rowNumber=row;
		}

		/// <summary>
		/// The coordinates are read-only and can only be set through the constructor.
		/// </summary>
		public int ColumnNumber 
		{
			get
			{
				return _columnNumber;
			}
		}

		public int RowNumber
		{
			get
			{
				return _rowNumber;
			}
		}

		/// <summary>
		/// セルでテキストを表示するフォントです。
		/// </summary>
		[Category("表示")]
		[Description("セルでテキストを表示するフォントです。")]
		public Font Font
		{
			get 
			{
				return _font;
			}
			set 
			{
				_font = value;
			}
		}

		/// <summary>
		/// セルでテキストを表示するために使用する前景色です。
		/// </summary>
		[Category("表示")]
		[Description("セルでテキストを表示するために使用する前景色です。")]
		public Color ForeColor
		{
			get 
			{
				return _forecolor;
			}
			set 
			{
				_forecolor = value;
			}
		}

		/// <summary>
		/// セルでテキストを表示するために使用する背景色です。
		/// </summary>
		[Category("表示")]
		[Description("セルでテキストを表示するために使用する背景色です。")]
		public Color BackColor
		{
			get 
			{
				return _backcolor;
			}
			set 
			{
				_backcolor = value;
			}
		}
		/// <summary>
		/// セルのボーダー色です。
		/// </summary>
		[Category("表示")]
		[Description("セルのボーダー色です。")]
		public Color BorderColor
		{
			get
			{
				return _bordercolor;
			}
			set
			{
				_bordercolor =value;
			}
		}
		/// <summary>
		/// セルのボーダー太さです。
		/// </summary>
		[Category("表示")]
		[Description("セルのボーダー太さです。")]
		public float BorderWidth
		{
			get
			{
				return _borderwidth;
			}
			set
			{
				_borderwidth=value;
			}
		}
	}
	/// <summary>
	/// This converter only supports string conversion, so the designer gets no constructor
	/// description for SpreadCell.
	/// </summary>
	internal class SpreadCellConverter : ExpandableObjectConverter 
	{
		public override bool CanConvertTo(ITypeDescriptorContext context,
			Type destinationType)
		{
			if (destinationType == typeof(string)) 
				return true;

			return base.CanConvertTo(context, destinationType);
		}

		public override object ConvertTo(ITypeDescriptorContext context,
			System.Globalization.CultureInfo culture,
			object value, Type destType) 
		{
			if (destType == typeof(string) && value is SpreadCell) 
			{
				// Convert SpreadCell to a string by simply adding a
				// comma between the coordinates:
				SpreadCell f = (SpreadCell)value;
		
				// Example: column 2, row 5 gives "2,5". An unpositioned cell shows "-1,-1".
				return f.ColumnNumber.ToString() + "," + f.RowNumber.ToString();
			}

			// Note: Next line will also call default for null checking, so don't
			// remove that or you'll get unhandled exceptions for null values!
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
