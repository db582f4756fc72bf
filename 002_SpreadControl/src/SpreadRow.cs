using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Windows.Forms;

namespace SpreadControl
{
	/// <summary>
	/// Behaves like a row object in the grid. It contains several properties to define the appearance 
	/// of the row header.
	/// SpreadRow を使用すると、グリッド内の行ヘッダーの表示を定義できます。
	/// </summary>
	[Serializable, TypeConverter( typeof(SpreadRowConverter) )]
	public class SpreadRow :  IDisposable
	{
		/// <summary>
		/// Every header property setter except IsKeshi raises PropertyChange, so the grid can
		/// redraw the row header.
		/// </summary>
		private string _headerText;
		private Font _headerFont;
		private Color _headerForecolor;
		private Color _headerBackcolor;
		private int _preferredColumnWidth;
		private int _preferredRowHeight;
		private bool _isKeshi;
		/// <summary>
		/// Occurs when a property is changed
		/// プロパティ変更されたときに発生します。
		/// </summary>
		/// <seealso cref="PropertyChange"></seealso>
		[Description("プロパティ変更されたときに発生します。")]
		[Category("アクション")]
		public event EventHandler PropertyChange;

		public SpreadRow()
		{
			// set the default values
			_headerText = "";
			// The default row height is taken from this font, so the font must be assigned before
			// the height.
			_headerFont = System.Windows.Forms.Control.DefaultFont;
			_headerForecolor = System.Windows.Forms.Control.DefaultForeColor;
			_headerBackcolor = System.Windows.Forms.Control.DefaultBackColor;
			// A column width of 10 matches the DefaultValue(10) on PreferredColumnWidth. The row
			// height's DefaultValue(12) only matches when the default font is 12 pixels high.
			_preferredColumnWidth = 10;
			_preferredRowHeight = _headerFont.Height;
		}

		/// <summary>
		/// The designer's InstanceDescriptor calls this constructor, so the parameter order must
		/// stay in step with SpreadRowConverter. Unlike the default constructor, it does not derive
		/// the row height from the font.
		/// </summary>
		public SpreadRow(string headerText,Font headerFont,Color headerForecolor,Color headerBackcolor, int preferredColumnWidth,int preferredRowHeight)
		{
			// set the given values
			_headerText = headerText;
			_headerFont = headerFont;
			_headerForecolor = headerForecolor;
			_headerBackcolor = headerBackcolor;
			_preferredColumnWidth = preferredColumnWidth;
			_preferredRowHeight =preferredRowHeight;
		}
		/// <summary>
		/// Nothing is released here. The font is shared, not owned, so disposing it here would
		/// break other users.
		/// </summary>
		public void Dispose()
		{
		}

		/// <summary>
		/// Gets or sets the text displayed in the header 
		/// ヘッダーテキストの表示です。
		/// </summary>
		[Category("表示")]
		[Description("ヘッダーテキストの表示です。")]
		public string HeaderText
		{
			get 
			{
				return _headerText;
			}
			set 
			{
				_headerText = value;
				RaisePropertyChange();
			}
		}

		/// <summary>
		/// Gets or sets the font used to display text in the header
		/// ヘッダーでテキストを表示するフォントです。
		/// </summary>
		[Category("表示")]
		[Description("ヘッダーでテキストを表示するフォントです。")]
		[RefreshProperties(RefreshProperties.Repaint)]
		public Font HeaderFont
		{
			get 
			{
				return _headerFont;
			}
			set 
			{
				_headerFont = value;
				// Setting a new font resets any row height set earlier to the font's height, and a
				// null font throws here. When a font and a height are both restored, the height
				// must be assigned after the font.
				_preferredRowHeight = _headerFont.Height;
				RaisePropertyChange();
			}
		}

		/// <summary>
		/// Gets or sets the foreground color to use to draw text in the header
		/// ヘッダーでテキストを表示するために使用する前景色です。
		/// </summary>
		[Category("表示")]
		[Description("ヘッダーでテキストを表示するために使用する前景色です。")]
		public Color HeaderForeColor
		{
			get 
			{
				return _headerForecolor;
			}
			set 
			{
				_headerForecolor = value;
				RaisePropertyChange();
			}
		}

		/// <summary>
		/// Gets or sets the background color to use to display text in the header 
		/// ヘッダーでテキストを表示するために使用する背景色です。
		/// </summary>
		[Category("表示")]
		[Description("ヘッダーでテキストを表示するために使用する背景色です。")]
		public Color HeaderBackColor
		{
			get 
			{
				return _headerBackcolor;
			}
			set 
			{
				_headerBackcolor = value;
				RaisePropertyChange();
			}
		}
		/// <summary>
		/// Gets or sets the preferred height of the header 
		/// ヘッダーの適切な高さを示します。
		/// </summary>
		[Category("配置")]
		[Description("ヘッダーの適切な高さを示します。")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[DefaultValue(12)]
		public int PreferredRowHeight
		{
			get 
			{
				return _preferredRowHeight;
			}
			set 
			{
				_preferredRowHeight = value;
				RaisePropertyChange();
			}
		}

		/// <summary>
		/// Gets or sets the preferred width of the header 
		/// ヘッダーの適切な幅を示します。
		/// </summary>
		[Category("配置")]
		[Description("ヘッダーの適切な幅を示します。")]
		[RefreshProperties(RefreshProperties.Repaint)]
		[DefaultValue(10)]
		public int PreferredColumnWidth
		{
			get 
			{
				return _preferredColumnWidth;
			}
			set 
			{
				_preferredColumnWidth = value;
				RaisePropertyChange();
			}
		}

		/// <summary>
		/// 消しライン
		/// </summary>
		[Category("配置")]
		[Description("消しライン")]
		[DefaultValue(false)]
		public bool IsKeshi
		{
			get
			{
				return this._isKeshi;
			}
			set
			{
				// This setter raises no PropertyChange, so a change here does not notify the grid
				// on its own.
				this._isKeshi = value;
			}
		}

		/// <summary>
		/// Subclasses can override this to react before or instead of the handlers. Raising the
		/// event with no subscribers does nothing.
		/// </summary>
		protected virtual void OnPropertyChange(EventArgs e) 
		{
			if (PropertyChange != null)
				PropertyChange(this, e);
		}

		/// <summary>
		/// Notifies the grid that a property has changed so the grid is updated. 
		/// </summary>
		/// You should call this whenever you change a property who's value will change the appearance of
		/// the row.
		private void RaisePropertyChange() 
		{
			EventArgs e = new EventArgs();

			// Invoke the delegate
			OnPropertyChange(e);
		}
	}
	/// <summary>
	/// Designer converter for SpreadRow: the display text is the header text, and the constructor
	/// description uses the six-argument constructor.
	/// </summary>
	internal class SpreadRowConverter : ExpandableObjectConverter 
	{
		public override bool CanConvertTo(ITypeDescriptorContext context,
			Type destinationType)
		{
			if (destinationType == typeof(string)) 
				return true;
			if (destinationType == typeof(InstanceDescriptor))
				return true;

			return base.CanConvertTo(context, destinationType);
		}

		public override object ConvertTo(ITypeDescriptorContext context,
			System.Globalization.CultureInfo culture,
			object value, Type destType) 
		{
			if (destType == typeof(string) && value is SpreadRow) 
			{
				// Convert SpreadRow to a string using its header text:
				SpreadRow c = (SpreadRow)value;
				string s = "";
				// A null HeaderText throws here.
				if (c.HeaderText.Length > 0)
					s += c.HeaderText;
				return s;
			}
			else if (destType == typeof(InstanceDescriptor) && value is SpreadRow) 
			{
				SpreadRow c = (SpreadRow)value;
				ConstructorInfo ci = typeof(SpreadRow).GetConstructor(
					new Type[] { typeof(string),typeof(Font),typeof(Color),typeof(Color),typeof(int),typeof(int)});
				// The argument order must match the constructor signature: text, font, fore color,
				// back color, column width, row height. IsKeshi is not among them, so the
				// description is incomplete and the designer writes IsKeshi after the constructor.
				if (ci != null) 
					return new InstanceDescriptor(ci, new object[] { c.HeaderText,c.HeaderFont,c.HeaderForeColor,c.HeaderBackColor,c.PreferredColumnWidth,c.PreferredRowHeight}, false);
			}

			// Note: Next line will also call default for null checking, so don't
			// remove that or you'll get unhandled exceptions for null values!
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
