using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;

namespace SpreadControl
{
	/// <summary>
	/// Behaves like a column object in the grid. It contains several properties to define the appearance and behavior 
	/// of the cells in a column.
	/// SpreadColumn を使用すると、セルの表示および動作を定義する複数のプロパティがグリッド内の列をシミュレートできます。
	/// </summary>
	[Serializable, TypeConverter( typeof(SpreadColumnConverter) )]
	public class SpreadColumn :  IDisposable
	{
		 /// <summary>
		 /// Cell appearance (Font, ForeColor, BackColor) and header appearance are kept separately.
		 /// Every setter raises PropertyChange.
		 /// </summary>
		 private string _headerText;
		private Font _headerFont;
		private Color _headerForecolor;
		private Color _headerBackcolor;
		private int _preferredColumnWidth;
		private int _preferredRowHeight;
		private Font _font;
		private Color _forecolor;
		private Color _backcolor;

		/// <summary>
		/// Occurs when a property is changed
		/// プロパティ変更されたときに発生します。
		/// </summary>
		/// <seealso cref="PropertyChange"></seealso>
		[Description("プロパティ変更されたときに発生します。")]
		[Category("アクション")]
		public event EventHandler PropertyChange;

		/// <summary>
		/// Constructs a new instance of SpreadColumn with default settings 
		/// SpreadColumn を使用すると、セルの表示および動作を定義する複数のプロパティがグリッド内の列をシミュレートできます。
		/// </summary>
		public SpreadColumn()
		{
			// set the default values
			_font = System.Windows.Forms.Control.DefaultFont;
			// Cells and headers both start from the same shared Control defaults.
			_forecolor = System.Windows.Forms.Control.DefaultForeColor;
			_backcolor =System.Windows.Forms.Control.DefaultBackColor;


			_headerText = "";
			_headerFont =System.Windows.Forms.Control.DefaultFont;
			_headerForecolor = System.Windows.Forms.Control.DefaultForeColor;
			_headerBackcolor = System.Windows.Forms.Control.DefaultBackColor;
			// The width of 10 matches DefaultValue(10). The row height follows the header font,
			// not the cell font.
			_preferredColumnWidth = 10;
			// The header font must already be set before this line, because the height is read
			// from it.
			_preferredRowHeight = _headerFont.Height;
		}

		/// <summary>
		/// The designer's InstanceDescriptor calls this constructor, so the parameter order must
		/// stay in step with SpreadColumnConverter.
		/// </summary>
		public SpreadColumn(string headerText,Font headerFont,Color headerForecolor,Color headerBackcolor,Font font,Color forecolor,Color backcolor, int preferredColumnWidth,int preferredRowHeight)
		{
			// set the given values
			_headerText = headerText;
			_headerFont = headerFont;
			_headerForecolor = headerForecolor;
			_headerBackcolor = headerBackcolor;
			_font = font;
			_forecolor = forecolor;
			_backcolor = backcolor;
			_preferredColumnWidth = preferredColumnWidth;
			_preferredRowHeight = preferredRowHeight;
		}

		/// <summary>
		/// Releases resources (other than memory) held by the column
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
		/// ヘッダーでテキストを表示するフォントです。
		/// </summary>
		[Category("表示")]
		[Description("ヘッダーでテキストを表示するフォントです。")]
		public Font HeaderFont
		{
			get 
			{
				return _headerFont;
			}
			set 
			{
				// Unlike SpreadRow, changing the header font here leaves PreferredRowHeight
				// unchanged.
				_headerFont = value;
				RaisePropertyChange();
			}
		}

		/// <summary>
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
				RaisePropertyChange();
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
				RaisePropertyChange();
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
				RaisePropertyChange();
			}
		}
		/// <summary>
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
		/// Subclasses can override this. Raising the event with no subscribers does nothing.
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
		/// the column.
		private void RaisePropertyChange() 
		{
			EventArgs e = new EventArgs();

			// Invoke the delegate
			OnPropertyChange(e);
		}
	}
}
