/*
 * Draws an editable-style grid of cells for Windows Forms. Every cell is drawn into an off-screen
 * bitmap, and that bitmap is then copied to the screen. Cell values live in an object[,] and
 * per-cell styles in a SpreadCell[,], both indexed [row, column]. SpreadColumn and SpreadRow
 * arrays supply widths, heights and header styles, and CellRange blocks merge a rectangle of cells
 * that is drawn once from its top-left cell. Paint rebuilds the whole buffer through SetCell,
 * while the indexer and the cell* setters redraw one cell and copy the buffer unless BeginUpdate
 * is in effect. BeginInit/EndInit stage sizes and arrays in _init* fields and apply them together,
 * followed by ResizeData and ResizeDisplay.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace SpreadControl
{
    /// <summary>
    /// 表計算用コントロールです。
    /// </summary>
    public class SpreadControl : System.Windows.Forms.UserControl ,ISupportInitialize
	{
        /// <summary>
        /// Off-screen buffer sized to the client area; GetGraphicsFromImage creates it lazily and
        /// replaces it whenever the client size changes, and Dispose releases it.
        /// </summary>
        private Bitmap bitmap;					// バッファメモリ Bitmap
		/// <summary>
		/// Graphics bound to bitmap; it is always recreated together with the bitmap so drawing
		/// never targets a replaced image.
		/// </summary>
		private Graphics gBuf;					// バッファメモリ Image→Graphics
		/// <summary>
		/// While true, refreshCell draws into the buffer only and leaves the single copy to the
		/// screen to EndUpdate.
		/// </summary>
		private bool isInUpdate;				// Paintイベントを抜ける判断

        // サイズ
        private bool _init;
        /// <summary>
        /// Live dimensions that _column, _row, _data and _cell must all match; the _init
        /// counterparts hold values set between BeginInit and EndInit, and EndInit copies them into
        /// the live fields.
        /// </summary>
        private int _columns;
        /// <summary>
        /// Primed in the constructor so that an EndInit with no staged size keeps the current 1 x 1
        /// grid rather than zero.
        /// </summary>
        private int _initcolumns;
        private int _rows;
        private int _initrows;
        /// <summary>
        /// Current cell position; ChangeCurrentIndex always snaps these to a block's top-left cell
        /// when the target lies inside a CellRange.
        /// </summary>
        private int _currentColumnIndex;
        private int _currentRowIndex;
        private bool _rowHeadersVisible;
        private bool _columnHeadersVisible;
        /// <summary>
        /// Only grows: CalculateControlSize raises it to the largest row PreferredColumnWidth and
        /// never lowers it.
        /// </summary>
        private int _rowHeaderWidth;
        /// <summary>
        /// Only grows in CalculateControlSize, which raises it to the largest column
        /// PreferredRowHeight.
        /// </summary>
        private int _columnHeaderHeight;
        /// <summary>
        /// Total content size including visible headers plus one pixel each way; ResizeDisplay uses
        /// it as AutoScrollMinSize.
        /// </summary>
        private Size _controlSize;
        // 表示属性
        private Color _borderColor = Color.Black;	// ボーダー色
        /// <summary>
        /// These three flags are read by SetCell on every draw, and their setters call
        /// ResizeDisplay so a change shows at once.
        /// </summary>
        private bool _isShadow;						// 影有無
        private bool _isBorder;						// 線有無
        private bool _isAntiAlias;					// アンチエイリアス有無

        // データ
        private object[,] _data;				// データ配列
        /// <summary>
        /// Staged copy of _data; EndInit swaps it in when non-null and then clears it.
        /// </summary>
        private object[,] _initdata;

        /// <summary>
        /// Indexed by column; gives each column its width, header style and the colours and font
        /// new cells inherit.
        /// </summary>
        private SpreadColumn[] _column;			// 列配列
        /// <summary>
        /// Filled by the Column setter while initializing; EndInit disposes the old entries and
        /// adopts this array.
        /// </summary>
        private SpreadColumn[] _initcolumn;

        /// <summary>
        /// Indexed by row; gives each row its height, header style and the IsKeshi flag that
        /// SetCell checks.
        /// </summary>
        private SpreadRow[] _row;				// 行配列
        /// <summary>
        /// Filled by the Row setter while initializing and adopted by EndInit.
        /// </summary>
        private SpreadRow[] _initrow;

        /// <summary>
        /// Merged blocks; SearchBlock scans it, and its PropertyChange triggers a full Refresh.
        /// </summary>
        private CellRangeCollection rangecollection;	// ブロックコレクション

        /// <summary>
        /// Per-cell style in [row, column] order, the reverse of the (column, row) parameter order
        /// used by SetCell and refreshCell.
        /// </summary>
        private SpreadCell[,] _cell;			// セル
        /// <summary>
        /// Staged cell styles; EndInit swaps them in when non-null.
        /// </summary>
        private SpreadCell[,] _initcell;

        /// <summary>
        /// Designer container, released in Dispose.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Builds a 1 x 1 grid with both headers visible, then measures it so a scroll size exists
        /// before the first Load.
        /// </summary>
        public SpreadControl()
		{
			this.InitializeComponent();

			this._columns = 1;
			this._rows = 1;
			this._currentColumnIndex = 0;
			this._currentRowIndex = 0;

			this._rowHeadersVisible = true;
			this._columnHeadersVisible = true;

			this._rowHeaderWidth = 10;
			// Starts at the default font height; CalculateControlSize may raise it to a column's
			// PreferredRowHeight.
			this._columnHeaderHeight = Control.DefaultFont.Height;

            // datagridviewcolumn
            this._column = new SpreadColumn[_columns];
			for(int i=0; i<_columns; i++)
			{
				this._column[i] = new SpreadColumn() ;
				// Any column property change reaches SpreadControl_PropertyChange, which
				// re-measures and repaints.
				this._column[i].PropertyChange += new EventHandler(this.SpreadControl_PropertyChange);
			}

            // datagridviewrow
            this._row = new SpreadRow[_rows];
			for(int i=0; i<_rows; i++)
			{
				this._row[i] = new SpreadRow() ;
				this._row[i].PropertyChange += new EventHandler(this.SpreadControl_PropertyChange);
			}

            // Data
            this._data = new object[_rows,_columns];
			for(int i=0; i<_rows; i++)
			{
				for(int j=0; j<_columns; j++)
				{
					// Cells start as empty strings, not null, because SetCell calls ToString and
					// the indexer calls Equals on stored values.
					this._data[i,j] = "";
				}
			}

            // CellRange
			this.rangecollection = new CellRangeCollection();
			// A block change only needs a repaint, so it goes to CellRange_PropertyChange rather
			// than the resizing handler.
			this.rangecollection.PropertyChange += new EventHandler(this.CellRange_PropertyChange);

            // DataGridViewCell
            this._cell = new SpreadCell[_rows,_columns];
			for(int i=0; i<_rows; i++)
			{
				for(int j=0; j<_columns; j++)
				{
					this._cell[i,j] = new SpreadCell();
					// New cells inherit back colour, fore colour and font from their column and
					// take the control border colour with width 1.
					this._cell[i,j].BackColor = this._column[j].BackColor;
					this._cell[i,j].ForeColor = this._column[j].ForeColor;
					this._cell[i,j].Font = this._column[j].Font;
					this._cell[i,j].BorderColor = this._borderColor;
					this._cell[i,j].BorderWidth = 1;
				}
			}

			// Keeps the staged sizes equal to the live ones in case EndInit runs without any
			// staged change.
			_initcolumns = _columns;
			_initrows = _rows;

			CalculateControlSize();

		}

		/// <summary> 
		/// 使用中のリソースすべてをクリーンアップします。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Buffer objects are released only on explicit disposal; the base class finishes in
			// both cases.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
				if (gBuf != null) gBuf.Dispose();
				if (bitmap != null) bitmap.Dispose();
			}
			base.Dispose( disposing );
		}

        private void SpreadControl_Load(object sender, System.EventArgs e)
		{
			// Opaque means the background is not erased before Paint, so SpreadControl_Paint
			// clears and fills the buffer itself.
			this.SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.Opaque, true);

			// Sets the scroll size from the measured content and forces the first full paint.
			ResizeDisplay();

		}

		// ---------------------------------------------------------------------------
		public void BeginUpdate()
		{
			// Pairs with EndUpdate; between the two calls, cell changes accumulate in the buffer
			// without reaching the screen.
			isInUpdate = true;
		}

		// ---------------------------------------------------------------------------
		public void EndUpdate()
		{
			// Window描画に転送
			using (Graphics screen = CreateGraphics())
			{
				// Copies the whole buffer once, so a batch of cell changes appears in one step.
				screen.DrawImageUnscaled(bitmap, 0, 0);
			}
			// isInUpdateにfalseをセット
			isInUpdate = false;
		}


		// ---------------------------------------------------------------------------
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// SpreadControl
			// 
			this.Name = "SpreadControl";
			this.Size = new System.Drawing.Size(19, 27);
			this.Enter += new System.EventHandler(this.SpreadControl_Enter);
			this.Load += new System.EventHandler(this.SpreadControl_Load);
			this.MouseDown += new MouseEventHandler(this.SpreadControl_MouseDown);
			this.MouseClick += new System.Windows.Forms.MouseEventHandler(this.SpreadControl_MouseClick);
			this.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.SpreadControl_MouseDoubleClick);
			this.Leave += new System.EventHandler(this.SpreadControl_Leave);
			this.Paint += new PaintEventHandler(this.SpreadControl_Paint);
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.SpreadControl_MouseUp);
			this.PreviewKeyDown += new PreviewKeyDownEventHandler(this.SpreadControl_PreviewKeyDown);
			this.KeyDown += new KeyEventHandler(this.SpreadControl_KeyDown);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Redraws one cell into the given buffer graphics, then copies the full buffer to the
		/// screen unless an update batch is open.
		/// </summary>
		private void refreshCell(Graphics e, int columnidx, int rowindex)
		{
			SetCell(e, columnidx, rowindex);
			
			if(!this.isInUpdate )
			{
				using (Graphics screen = this.CreateGraphics())
				{
					screen.DrawImageUnscaled(bitmap, 0, 0);
				}
			}
		}

		/// <summary>
		/// Draws one cell, or a whole merged block, into e and returns its rectangle in client
		/// coordinates. Positions are sums of the preceding row heights and column widths plus the
		/// scroll offset and any header. For example, with the view scrolled down 20 pixels
		/// (AutoScrollPosition.Y = -20), rows of height 18, rowindex 2 and a visible 12-pixel
		/// column header, v = -20 + 36 + 12 = 28.
		/// </summary>
		private Rectangle SetCell(Graphics e, int columnidx, int rowindex)
		{
			int v = 0;
			int h = 0;
			int w = 0;
			int t = 0;

			if(this._isAntiAlias)
			{
				e.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
			}
			else
			{
				e.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault;
			}
			e.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality;
			// Rendering settings are set on each call because the same shared buffer Graphics is
			// reused across cells.
			e.TextContrast = 0;

			// Nearly opaque black (alpha 235) used for the one-pixel text shadow.
			SolidBrush shadowbrush = new SolidBrush(Color.FromArgb(235, Color.Black));
			
			////////////////////////////////////////////////////////////
			// 行位置（上端）
			////////////////////////////////////////////////////////////
			Point ap = this.AutoScrollPosition;
			// AutoScrollPosition is negative when scrolled, so starting from it shifts the cell up
			// into client coordinates.
			v = ap.Y;
			for(int i=0; i<rowindex; i++)
			{
				v = v + this._row[i].PreferredRowHeight;
			}

			// ヘッダー分足す
			if(this._columnHeadersVisible)
			{
				v = v + this._columnHeaderHeight;
			}

			// For a block this is replaced later by the sum of all the block's row heights.
			h = this._row[rowindex].PreferredRowHeight;

			//////////////////////////////////////////////////////////////
			// 値取得
			//////////////////////////////////////////////////////////////
			Pen borderpen = new Pen(this._cell[rowindex,columnidx].BorderColor, this._cell[rowindex,columnidx].BorderWidth);
			Brush forebrush = new SolidBrush(this._cell[rowindex,columnidx].ForeColor);
			Brush backbrush = new SolidBrush(this._cell[rowindex,columnidx].BackColor);


			//////////////////////////////////////////////////////////////
			// ブロックチェック
			//////////////////////////////////////////////////////////////
			CellRange cellrange = this.SearchBlock(columnidx,rowindex);


			// Ordinary cell path: fill, optional border, optional shadow, text, then the optional
			// IsKeshi overlay, in that order so each layer sits on the one before.
			if(cellrange == null)
			{
				//////////////////////////////////////////////////////////////////////
				// 通常描画
				//////////////////////////////////////////////////////////////////////

				//////////////////////////////////////////////////////////////////////
				// 列位置（左端）
				//////////////////////////////////////////////////////////////////////
				Point z = this.AutoScrollPosition;
				t = z.X;
				for(int i=0; i<columnidx; i++)
				{
					t = t + _column[i].PreferredColumnWidth;
				}

				// ヘッダー分足す
				if(this._rowHeadersVisible)
				{
					t = t + this._rowHeaderWidth;
				}


				////////////////////////////////////////////////////////////
				// 列幅
				////////////////////////////////////////////////////////////
				w = _column[columnidx].PreferredColumnWidth;
				
				////////////////////////////////////////////////////////////
				// セル矩形作成
				////////////////////////////////////////////////////////////
				Rectangle crect;
				// Fill and border share this rectangle, so the border lies on the cell's own
				// edges.
				crect = new Rectangle(t, v, w, h);

				////////////////////////////////////////////////////////////
				// セル背景色描画
				////////////////////////////////////////////////////////////
				e.FillRectangle(backbrush, crect); 

				////////////////////////////////////////////////////////////
				// セル矩形描画
				////////////////////////////////////////////////////////////
				if(this._isBorder)
				{
					e.DrawRectangle(borderpen, crect); 
				}


				////////////////////////////////////////////////////////////
				// 影※初めに影を描く。
				////////////////////////////////////////////////////////////
				if(this._isShadow)
				{
					// The shadow is the same text offset one pixel right and down, drawn before
					// the real text so the text lands on top.
					Rectangle cshadowrect = new Rectangle(t, v, w, h);
					cshadowrect.X += 1;
					cshadowrect.Y += 1;
					cshadowrect.Height += 1;
					cshadowrect.Width += 1;
					e.DrawString(this._data[rowindex,columnidx].ToString(), this._cell[rowindex,columnidx].Font, shadowbrush, cshadowrect);
				}

				////////////////////////////////////////////////////////////
				// 文字列描画※最後に描くこと。
				////////////////////////////////////////////////////////////
				Rectangle tstrrect = new Rectangle(t, v, w, h);
				// Widening the text box by one pixel keeps the last glyph column from being
				// clipped at the cell edge.
				tstrrect.Height += 1;
				tstrrect.Width += 1;
				e.DrawString(this._data[rowindex,columnidx].ToString(), this._cell[rowindex,columnidx].Font, forebrush,tstrrect);

				////////////////////////////////////////////////////////////
				// 欠試線描画
				////////////////////////////////////////////////////////////
				if(this._row[rowindex].IsKeshi == true)
				{
					// When the row's IsKeshi is true, a translucent black fill (alpha 100) is laid
					// over the whole cell after the text.
					SolidBrush ksbrush = new SolidBrush(Color.FromArgb(100, Color.Black));
					Rectangle ksrect = new Rectangle(t, v, w, h);
					e.FillRectangle(ksbrush, ksrect); 
					ksbrush.Dispose();
				}
			
			
			}
			else if((cellrange.Top == rowindex) && (cellrange.Left == columnidx))
			{
				//////////////////////////////////////////////////////////////////////
				// ブロック描画
				//////////////////////////////////////////////////////////////////////

				if(cellrange.Right >= this._columns)
				{
					// Clamps the block to the current grid; the new value is written into the
					// shared CellRange, so it stays clamped afterwards.
					cellrange.Right = this._columns-1;
				}
				if(cellrange.Bottom >= this._rows)
				{
					cellrange.Bottom = this._rows-1;
				}

				//////////////////////////////////////////////////////////////////////
				// 列位置（左端）
				//////////////////////////////////////////////////////////////////////
				t = this.AutoScrollPosition.X;
				for(int i=0; i<columnidx; i++)
				{
					t = t + _column[i].PreferredColumnWidth;

				}
				// ヘッダー分足す
				if(this._rowHeadersVisible)
				{
					t = t + this._rowHeaderWidth;
				}

				////////////////////////////////////////////////////////////
				// 列幅
				////////////////////////////////////////////////////////////
				w = 0;
				// The block width is the sum from its left column through Right inclusive; for
				// example, columns of 40, 50 and 60 with Left 0 and Right 2 give 150.
				for(int i=columnidx; i<=cellrange.Right; i++)
				{
					w = w + _column[i].PreferredColumnWidth;
				}
			
				////////////////////////////////////////////////////////////
				// 行高
				////////////////////////////////////////////////////////////
				h = 0;
				// The block height is summed the same way from its top row through Bottom
				// inclusive.
				for(int i=rowindex; i<=cellrange.Bottom; i++)
				{
					h = h + this._row[i].PreferredRowHeight;
				}
				
				////////////////////////////////////////////////////////////
				// セル矩形作成
				////////////////////////////////////////////////////////////
				Rectangle crect;
				crect = new Rectangle(t, v, w, h);

				////////////////////////////////////////////////////////////
				// セル背景色描画
				////////////////////////////////////////////////////////////
				e.FillRectangle(backbrush, crect); 

				////////////////////////////////////////////////////////////
				// セル矩形描画
				////////////////////////////////////////////////////////////
				if(this._isBorder)
				{
					e.DrawRectangle(borderpen, crect); 
				}

				////////////////////////////////////////////////////////////
				// 影※初めに影を描く。
				////////////////////////////////////////////////////////////
				if(this._isShadow)
				{
					Rectangle cshadowrect = new Rectangle(t, v, w, h);
					cshadowrect.X += 1;
					cshadowrect.Y += 1;
					cshadowrect.Height += 1;
					cshadowrect.Width += 1;
					e.DrawString(this._data[rowindex,columnidx].ToString(), this._cell[rowindex,columnidx].Font, shadowbrush, cshadowrect);
				}

				////////////////////////////////////////////////////////////
				// 文字列描画1※積んであとに描くこと。
				////////////////////////////////////////////////////////////
				Rectangle tstrrect = new Rectangle(t, v, w, h);
				tstrrect.Height += 1;
				tstrrect.Width += 1;
				e.DrawString(this._data[rowindex,columnidx].ToString(), this._cell[rowindex,columnidx].Font, forebrush,tstrrect);

				////////////////////////////////////////////////////////////
				// 欠試線描画
				////////////////////////////////////////////////////////////
				if(this._row[rowindex].IsKeshi == true)
				{
					SolidBrush ksbrush = new SolidBrush(Color.FromArgb(100, Color.Black));
					Rectangle ksrect = new Rectangle(t, v, w, h);
					e.FillRectangle(ksbrush, ksrect); 
					ksbrush.Dispose();
				}
			}

			// The pen and brushes are created on every call and released here on both drawing
			// paths.
			borderpen.Dispose();
			shadowbrush.Dispose();
			forebrush.Dispose();
			backbrush.Dispose();

			// Paint ignores this value; for a non-top-left member of a block it carries t = 0 and
			// w = 0.
			return new Rectangle(t ,v, w, h);

		}


		/// <summary>
		/// Measures the full content and stores it in _controlSize, starting from 1 so the result
		/// is one pixel larger than the sum. For example, two 50-pixel columns with a visible
		/// 10-pixel row header give a width of 1 + 100 + 10 = 111.
		/// </summary>
		private void CalculateControlSize()
		{
			int width = 1;
			int height = 1;

			// find the width and the current height for column headers
			for(int i = 0; i < this._columns; i++)
			{
				// Side effect: the column header height grows to fit the tallest column
				// PreferredRowHeight.
				if(this._column[i].PreferredRowHeight > _columnHeaderHeight)
				{
					this._columnHeaderHeight = this._column[i].PreferredRowHeight;
				}
				width += this._column[i].PreferredColumnWidth;
			}
			
			// add the width and heights of the row headers, too
			for(int i = 0; i < this._rows; i++)
			{
				// Side effect: the row header width grows to fit the widest row
				// PreferredColumnWidth.
				if(this._row[i].PreferredColumnWidth > _rowHeaderWidth)
				{
					this._rowHeaderWidth = this._row[i].PreferredColumnWidth;
				}
				height += this._row[i].PreferredRowHeight;
			}

			// include row headers
			if (this._rowHeadersVisible)
			{
				width += this._rowHeaderWidth;
			}

			// include column headers
			if (this._columnHeadersVisible)
			{
				height += this._columnHeaderHeight;
			}
			this._controlSize = new Size(width, height);

		}

		/// <summary>
		/// Reports whether rectcheck, given in content coordinates, lies wholly inside the visible
		/// part of the client area.
		/// </summary>
		private bool IncludeClient(Rectangle rectcheck)
		{
			Rectangle rect = this.ClientRectangle;
			Point p = this.AutoScrollPosition;
			// Subtracting the negative scroll position moves the client rectangle into content
			// coordinates; for example, scrolled 30 right it spans x 30 to 30 + width.
			rect.Offset(-p.X, -this.AutoScrollPosition.Y);
			if(rect.Left<=rectcheck.Left && rect.Top<=rectcheck.Top && rect.Right >=rectcheck.Right && rect.Bottom >=rectcheck.Bottom)
			{
				return true;
			}
			else
			{
				return false;
			}
		}

		/// <summary>
		/// Re-measures the content, widens the scroll range only when the control is smaller than
		/// the content, then repaints everything.
		/// </summary>
		private void ResizeDisplay()
		{
			CalculateControlSize();
			if (this.Width < this._controlSize.Width || this.Height < this._controlSize.Height)
			{
				this.AutoScrollMinSize = _controlSize;
			}
			this.Refresh();

		}
		
		/// <summary>
		/// Rebuilds all four arrays at _rows x _columns. Entries at indices that existed before are
		/// carried over, and entries beyond the old bounds are created fresh. Shrinking drops the
		/// trailing rows and columns.
		/// </summary>
		private void ResizeData()
		{

			// for column
			SpreadColumn[] newColumn = new SpreadColumn[this._columns];
			for(int i=0; i<this._columns; i++)
			{
				if(i >= this._column.GetLength(0))
				{
					newColumn[i] = new SpreadColumn();
				}
				else
				{
					newColumn[i] = _column[i];
					_column[i].Dispose();
				}
				newColumn[i].PropertyChange += new EventHandler(this.SpreadControl_PropertyChange);
			}
			_column = newColumn;

			// for row
			SpreadRow[] newRow = new SpreadRow[this._rows];
			for(int i=0; i<this._rows; i++)
			{
				if(i >= this._row.GetLength(0))
				{
					newRow[i] = new SpreadRow();
				}
				else
				{
					newRow[i] = _row[i];
					_row[i].Dispose();
				}
				newRow[i].PropertyChange += new EventHandler(this.SpreadControl_PropertyChange);
			}
			_row = newRow;
			
			// for data
			object[,] newData = new object[this._rows, this._columns];
			for(int i=0; i<this._rows; i++)
			{
				for(int j=0; j<this._columns; j++)
				{
					// Positions outside the old data array start as empty strings, matching the
					// constructor's non-null rule.
					if(i >= this._data.GetLength(0) || j >= this._data.GetLength(1))
					{
						newData[i, j] = String.Empty;
					}
					else
					{
						newData[i, j] = this._data[i, j];
					}
				}
			}
			this._data = newData;
			
			// for cell
			SpreadCell[,] newCell = new SpreadCell[this._rows, this._columns];
			for(int i=0; i<this._rows; i++)
			{
				for(int j=0; j<this._columns; j++)
				{
					// New cells take their style from their column; kept cells are copied into
					// fresh SpreadCell objects with the same five style values.
					if(i >= this._cell.GetLength(0) || j >= this._cell.GetLength(1))
					{
						newCell[i, j] = new SpreadCell();
						newCell[i, j].BackColor = this._column[j].BackColor;
						newCell[i, j].ForeColor = this._column[j].ForeColor;
						newCell[i, j].Font = this._column[j].Font;
						newCell[i, j].BorderColor = this._borderColor;
						newCell[i, j].BorderWidth = 1;
					}
					else
					{
						newCell[i, j] = new SpreadCell();
						newCell[i, j].BackColor = this._cell[i,j].BackColor;
						newCell[i, j].ForeColor = this._cell[i,j].ForeColor;
						newCell[i, j].Font = this._cell[i,j].Font;
						newCell[i, j].BorderColor = this._cell[i,j].BorderColor;
						newCell[i, j].BorderWidth = this._cell[i,j].BorderWidth;
					}
				}
			}
			this._cell = newCell;
		}

		/// <summary>
		/// Scrolls so that the current cell is fully visible; KeyDown calls it after every arrow
		/// move.
		/// </summary>
		private void EnterControl()
		{
			// 現在セル及び選択ブロックを可視にする
			int x;
			int y;
			int w;
			int h;



			////////////////////////////////////////////////////////////
			// 行位置（上端）
			////////////////////////////////////////////////////////////
			Point ap = this.AutoScrollPosition;
			// x and y include the scroll offset here, and the rectangle below subtracts it again
			// to get content coordinates for IncludeClient.
			x = ap.X;
			for(int i=0; i<this._currentColumnIndex; i++)
			{
				x = x + this._column[i].PreferredColumnWidth;
			}
			// ヘッダー分足す
			if(this._rowHeadersVisible)
			{
				x = x + this._rowHeaderWidth;
			}
			w = this._column[this._currentColumnIndex].PreferredColumnWidth;

			////////////////////////////////////////////////////////////
			// 列位置（左端）
			////////////////////////////////////////////////////////////
			Point ap2 = this.AutoScrollPosition;
			y = ap2.Y;
			for(int i=0; i<this._currentRowIndex; i++)
			{
				y = y + this._row[i].PreferredRowHeight;
			}
			// ヘッダー分足す
			if(this._columnHeadersVisible)
			{
				y = y + this._columnHeaderHeight;
			}
			h = this._row[this._currentRowIndex].PreferredRowHeight;


			Rectangle nextRectangle = new Rectangle(x - this.AutoScrollPosition.X, y - this.AutoScrollPosition.Y, w, h);
			if(IncludeClient(nextRectangle) == false)
			{
				// Scrolls just enough that the cell's right and bottom edges sit one pixel inside
				// the client area; for example, a cell whose content Right is 350 in a client area
				// 200 wide gives a scroll X of 151.
				this.AutoScrollPosition = new System.Drawing.Point(nextRectangle.Right + 1 - this.ClientRectangle.Right, nextRectangle.Bottom + 1 - this.ClientRectangle.Bottom);
			}

			CellRange cellrange =this.SearchBlock(this._currentColumnIndex, this._currentRowIndex);

			// ブロック判定
			if(cellrange != null)
			{
				////////////////////////////////////////////////////////////
				// 列幅
				////////////////////////////////////////////////////////////
				w = 0;
				for(int i=cellrange.Left; i<=cellrange.Right; i++)
				{
					w = w + _column[i].PreferredColumnWidth;
				}

			
				////////////////////////////////////////////////////////////
				// 行高
				////////////////////////////////////////////////////////////
				h = 0;
				for(int i=cellrange.Top; i<=cellrange.Bottom; i++)
				{
					h = h + this._row[i].PreferredRowHeight;
				}
			

			}
		}

		/// <summary>
		/// Returns the block containing the cell, or null. When blocks overlap, the last match in
		/// the collection wins because the loop keeps overwriting.
		/// </summary>
		private CellRange SearchBlock(int column, int row)
		{
			CellRange cellrange = null;
			foreach (CellRange cr in rangecollection)
			{
				if(cr.Contains(column, row))
				{
					cellrange = cr;
				}
			}
			return cellrange;
		}

		/// <summary>
		/// Any target inside a block becomes the block's top-left cell, so the current cell is
		/// never an inner cell of a block.
		/// </summary>
		private void ChangeCurrentIndex(int column, int row)
		{
			CellRange cellrange =this.SearchBlock(column, row);
			if(cellrange != null)
			{
				column = cellrange.Left;
				row = cellrange.Top;
			}
			this._currentColumnIndex = column;
			this._currentRowIndex = row;

		}

		/// <summary>
		/// Performs no bounds check of its own; the CurrentCell setter and HitTest supply only
		/// in-range positions.
		/// </summary>
		private void MoveTo(int column, int row)
		{
			ChangeCurrentIndex(column, row);
			
		}

		private void MoveTo(SpreadCell cell)
		{
			MoveTo(cell.ColumnNumber, cell.RowNumber);
		}

		/// <summary>
		/// Moves up one row and clamps at 0; a row inside a block snaps to the block's top row.
		/// </summary>
		private void MoveUp()
		{
			int moverow = this._currentRowIndex;
			int movecolumn = this._currentColumnIndex;

			moverow--;
			if(moverow < 0)
			{
				moverow = 0;
			}

			ChangeCurrentIndex(movecolumn, moverow);
		}

		/// <summary>
		/// Keeps stepping down while snapping pulls the current row back up. For example, with a
		/// block on rows 2 to 4 at row 2, targets 3 and 4 both snap to 2 and the loop reaches row
		/// 5. At the last row it stays there.
		/// </summary>
		private void MoveDown()
		{
			int moverow = this._currentRowIndex;
			int movecolumn = this._currentColumnIndex;

			do
			{
				moverow++;
				if(moverow >= this._rows)
				{
					moverow = this._rows-1;
					ChangeCurrentIndex(movecolumn, moverow);
					return;
				}
				ChangeCurrentIndex(movecolumn, moverow);

			}while(this._currentRowIndex != moverow);

		}

		/// <summary>
		/// Steps one column left and wraps to the last column of the previous row; going before the
		/// first cell hands focus to the previous control in the parent's tab order.
		/// </summary>
		private void MoveLeft()
		{
			int moverow = this._currentRowIndex;
			int movecolumn = this._currentColumnIndex;

			do
			{
				movecolumn--;
				if(movecolumn < 0)
				{
					movecolumn = this._columns-1;
					moverow--;
				}

				if(moverow < 0)
				{
					movecolumn = 0;
					moverow = 0;
                    // GetNextControl with forward false gives the preceding control in tab order.
                    Control c = this.Parent.GetNextControl(this, false);
					if(c != null)
					{
						c.Focus();						
						return;
					}
					c = this.Parent.GetNextControl(c, false);
					c.Focus();						
					return;
				}

				ChangeCurrentIndex(movecolumn, moverow);
			}while(this._currentRowIndex != moverow && this._currentColumnIndex != movecolumn);
		}

		/// <summary>
		/// Steps one column right and wraps to column 0 of the next row. It repeats while snapping
		/// leaves the position unchanged, so a move inside a block continues past it. Going beyond
		/// the last cell hands focus to the next control.
		/// </summary>
		private void MoveRight()
		{
			int moverow = this._currentRowIndex;
			int movecolumn = this._currentColumnIndex;
			int originalrow = this._currentRowIndex;
			int originalcolumn = this._currentColumnIndex;
			do
			{
				movecolumn++;
				if(movecolumn >= this._columns)
				{
					movecolumn = 0;
					moverow++;
				}

				if(moverow >= this._rows)
				{
					movecolumn = this._columns-1;
					moverow = this._rows-1;
                    // GetNextControl with forward true gives the following control in tab order.
                    Control c = this.Parent.GetNextControl(this, true);
					if(c != null)
					{
						c.Focus();
						return;
					}
					c = this.Parent.GetNextControl(c, true);
					c.Focus();
					return;
				}


				ChangeCurrentIndex(movecolumn, moverow);
			}while(this._currentRowIndex == originalrow && this._currentColumnIndex == originalcolumn);
		}
		#region properties

		/// <summary>
		/// 現在のセルを取得します。
		/// </summary>
		/// <value>SpreadCell</value>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public SpreadCell CurrentCell
		{
			get
			{
				// Each read returns a new SpreadCell built from the current indices, so changing
				// it does not move the selection; assign it back to move.
				SpreadCell cell = new SpreadCell(this._currentColumnIndex, this._currentRowIndex);
				return cell;
			}
			set
			{
				// Out-of-range positions are ignored without raising an error.
				if(value.ColumnNumber >= 0 && value.ColumnNumber < this._columns && value.RowNumber >= 0 && value.RowNumber < this._rows)
				{
					MoveTo(value);
				}
			}
		}

		/// <summary>
		/// 行数を示します。
		/// </summary>
		/// <value>int</value>
		[Category("配置")]
		[DefaultValue(1)]
		[RefreshProperties(RefreshProperties.All)]
		[Description("行数を示します。")]
		public int Rows
		{
			get
			{
				return this._rows;
			}
			set
			{
				// Outside initialization the change applies at once. _init is raised while the
				// arrays are rebuilt so that a Paint meanwhile skips drawing cells, and finally
				// clears it even if ResizeData throws.
				if(!this._init)
				{
					this._rows = value;
					try
					{
						this._init = true;
						ResizeData();
					}
					finally
					{
						this._init = false;
					}
					ResizeDisplay();
				}
				else
				{
					// During initialization only the staged count changes, and EndInit applies it.
					this._initrows = value;
				}
			}
		}

		/// <summary>
		/// 列数を示します。
		/// </summary>
		/// <value>int</value>
		[Category("配置")]
		[DefaultValue(1)]
		[RefreshProperties(RefreshProperties.All)]
		[Description("列数を示します。")]
		public int Columns
		{
			get
			{
				return this._columns;
			}
			set
			{
				if(!this._init)
				{
					this._columns= value;
					try
					{
						this._init = true;
						ResizeData();
					}
					finally
					{
						this._init = false;
					}
					ResizeDisplay();
				}
				else
				{
					this._initcolumns = value;
				}
			}
		}

		/// <summary>
		/// 列属性の配列を示します。
		/// </summary>
		/// <value>SpreadColumn[]</value>
		[Category("配置")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("列属性の配列を示します。")]
		public SpreadColumn[] Column
		{
			get
			{
				return this._column;
			}
			set
			{
				// Disposes the current entries and adopts the given array; ResizeData then pads or
				// truncates it to _columns.
				if(!this._init)
				{
					for(int i=0; i<this._columns; i++)
					{
						this._column[i].Dispose();
					}
					this._column = value;
					ResizeData();
					ResizeDisplay();
				}
				else
				{
					this._initcolumn = value;
				}
			}
		}

		/// <summary>
		/// 行属性の配列を示します。
		/// </summary>
		/// <value>SpreadRow[]</value>
		[Category("配置")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("行属性の配列を示します。")]
		public SpreadRow[] Row
		{
			get
			{
				return this._row;
			}
			set
			{
				if(!this._init)
				{
					// Same flow as Column: dispose the current rows, adopt the array and fit it to
					// _rows.
					for(int i=0; i<this._rows; i++)
					{
						this._row[i].Dispose();
					}
					this._row = value;
					ResizeData();
					ResizeDisplay();
				}
				else
				{
					this._initrow = value;
				}
			}
		}

		/// <summary>
		/// 列ヘッダーの幅を示します。
		/// </summary>
		/// <value>int</value>
		[Category("配置")]
		[DefaultValue(12)]
		[Description("列ヘッダーの幅を示します。")]
		public int ColumnHeaderHeight 
		{
			get 
			{
				return this._columnHeaderHeight;
			}
			set 
			{
				// CalculateControlSize may still raise this if a column's PreferredRowHeight is
				// larger.
				this._columnHeaderHeight = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}

		/// <summary>
		/// 行ヘッダーの幅を示します。
		/// </summary>
		/// <value>int</value>
		[Category("配置")]
		[DefaultValue(10)]
		[Description("行ヘッダーの幅を示します。")]
		public int RowHeaderWidth 
		{
			get 
			{
				return this._rowHeaderWidth;
			}
			set 
			{
				// CalculateControlSize may still raise this if a row's PreferredColumnWidth is
				// larger.
				this._rowHeaderWidth = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}

		/// <summary>
		/// 列ヘッダーが表示されているかを示します。
		/// </summary>
		/// <value>bool</value>
		[Category("表示")]
		[DefaultValue(true)]
		[Description("列ヘッダーが表示されているかを示します。")]
		public bool RowHeadersVisible 
		{
			get 
			{
				return this._rowHeadersVisible;
			}
			set 
			{
				this._rowHeadersVisible = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}

		/// <summary>
		/// 行ヘッダーが表示されているかを示します。
		/// </summary>
		/// <value>bool</value>
		[Category("表示")]
		[DefaultValue(true)]
		[Description("行ヘッダーが表示されているかを示します。")]
		public bool ColumnHeadersVisible 
		{
			get 
			{
				return this._columnHeadersVisible;
			}
			set 
			{
				this._columnHeadersVisible = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}

		/// <summary>
		/// セルブロックのコレクションです。
		/// </summary>
		/// <value>CellRangeCollection</value>
		[Category("設定")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("セルブロックのコレクションです。")]
		public CellRangeCollection BlockRange
		{
			get
			{
				return this.rangecollection;
			}
			set
			{
				// The new collection is hooked for repaints, but no repaint happens on assignment
				// itself.
				this.rangecollection = value;
				this.rangecollection.PropertyChange += new EventHandler(this.CellRange_PropertyChange);
			}
		}

		/// <summary>
		/// ボーダー色
		/// </summary>
		/// <value>Color</value>
		[Category("配置")]
		[Description("ボーダー色")]
		public Color BorderColor
		{
			get
			{
				return _borderColor;
			}
			set 
			{
				_borderColor = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}

		/// <summary>
		/// 影有無
		/// </summary>
		/// <value>bool</value>
		[Category("配置")]
		[DefaultValue(false)]
		[Description("影有無")]
		public bool IsShadow
		{
			get
			{
				return this._isShadow;
			}
			set 
			{
				this._isShadow = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}

		/// <summary>
		/// アンチエイリアス有無
		/// </summary>
		/// <value>bool</value>
		[Category("配置")]
		[DefaultValue(false)]
		[Description("アンチエイリアス有無")]
		public bool IsAntiAlias
		{
			get
			{
				return this._isAntiAlias;
			}
			set 
			{
				this._isAntiAlias = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}

		/// <summary>
		/// 線有無
		/// </summary>
		/// <value>bool</value>
		[Category("配置")]
		[DefaultValue(false)]
		[Description("線有無")]
		public bool IsBorder
		{
			get
			{
				return this._isBorder;
			}
			set 
			{
				this._isBorder = value;
				if(!this._init)
				{
					this.ResizeDisplay();
				}
			}
		}
		/// <summary>
		/// 指定されたセルの書式整形済みの値を取得または設定します。
		/// </summary>
		/// <value>object</value>
		public object this[int rowindex, int columnindex]
		{
			get
			{
				// Out-of-range reads return null instead of throwing.
				if((rowindex >= 0 && rowindex < this._rows) && (columnindex >= 0 && columnindex < this._columns))			
				{
					return this._data[rowindex, columnindex];
				}
				return null;
			}
			set
			{
				if((rowindex >= 0 && rowindex < this._rows) && (columnindex >= 0 && columnindex < this._columns))			
				{
					// Stored values are never null, so calling Equals on them is valid; a null
					// value never equals them and is stored as String.Empty.
					if(!this._data[rowindex, columnindex].Equals(value))
					{
						this._data[rowindex, columnindex] = value ?? String.Empty;
						// Only the changed cell is redrawn into the buffer, which
						// GetGraphicsFromImage first fits to the client size.
						this.refreshCell(GetGraphicsFromImage(), columnindex, rowindex);
						
					}
				}
				
			}
		}


		/// <summary>
		/// セルの背景色を設定します。
		/// </summary>
		/// <param name="rowindex">行番号</param>
		/// <param name="columnindex">列番号</param>
		/// <param name="value">背景色</param>
		public void cellBackColor(int rowindex, int columnindex, Color value)
		{
			// Like the other cell* setters: out-of-range or unchanged values do nothing, and
			// otherwise one cell is restyled and redrawn.
			if((rowindex >= 0 && rowindex < this._rows) && (columnindex >= 0 && columnindex < this._columns))	
			{
				if(!this._cell[rowindex, columnindex].BackColor.Equals(value))
				{
					this._cell[rowindex, columnindex].BackColor = value;
					this.refreshCell(GetGraphicsFromImage(), columnindex, rowindex);
				}
			}
			
		}

		/// <summary>
		/// セルの前景色を設定します。
		/// </summary>
		/// <param name="rowindex">行番号</param>
		/// <param name="columnindex">列番号</param>
		/// <param name="value">前景色</param>
		public void cellForeColor(int rowindex, int columnindex, Color value)
		{
			if((rowindex >= 0 && rowindex < this._rows) && (columnindex >= 0 && columnindex < this._columns))	
			{
				if(!this._cell[rowindex, columnindex].ForeColor.Equals(value))
				{
					this._cell[rowindex, columnindex].ForeColor = value;
					this.refreshCell(GetGraphicsFromImage(), columnindex, rowindex);
				}
			}
			
		}

		/// <summary>
		/// セルのフォントを設定します。
		/// </summary>
		/// <param name="rowindex">行番号</param>
		/// <param name="columnindex">列番号</param>
		/// <param name="value">フォント</param>
		public void cellFont(int rowindex, int columnindex, Font value)
		{
			if((rowindex >= 0 && rowindex < this._rows) && (columnindex >= 0 && columnindex < this._columns))	
			{
				if(!this._cell[rowindex, columnindex].Font.Equals(value))
				{
					this._cell[rowindex, columnindex].Font = value;
					this.refreshCell(GetGraphicsFromImage(), columnindex, rowindex);
				}
			}
		}

		/// <summary>
		/// セルボーダーの色を設定します。
		/// </summary>
		/// <param name="rowindex">行番号</param>
		/// <param name="columnindex">列番号</param>
		/// <param name="value">ボーダー色</param>
		public void cellBorderColor(int rowindex, int columnindex, Color value)
		{
			if((rowindex >= 0 && rowindex < this._rows) && (columnindex >= 0 && columnindex < this._columns))	
			{
				if(!this._cell[rowindex, columnindex].BorderColor.Equals(value))
				{
					this._cell[rowindex, columnindex].BorderColor = value;
					this.refreshCell(GetGraphicsFromImage(), columnindex, rowindex);
				}
			}
			
		}

		/// <summary>
		/// セルボーダーの幅を設定します。
		/// </summary>
		/// <param name="rowindex">行番号</param>
		/// <param name="columnindex">列番号</param>
		/// <param name="value">ボーダー幅</param>
		public void cellBorderWidth(int rowindex, int columnindex, int value)
		{
			if((rowindex >= 0 && rowindex < this._rows) && (columnindex >= 0 && columnindex < this._columns))	
			{
				if(!this._cell[rowindex, columnindex].BorderWidth.Equals(value))
				{
					this._cell[rowindex, columnindex].BorderWidth = value;
					this.refreshCell(GetGraphicsFromImage(), columnindex, rowindex);
				}
			}
			
		}

		#endregion

		////////////////////////////////////////////////////////////////
		// Methods
		////////////////////////////////////////////////////////////////
		/// <summary>
		/// 指定された座標から、該当位置にあるグリッドの情報にアクセスします。
		/// </summary>
		/// <param name="x">コントロール上の x 座標</param>
		/// <param name="y">コントロール上の y 座標</param>
		/// <returns>情報</returns>
		public HitTestInfo HitTest(int x, int y)
		{
			// Maps a client point to a header, a cell or nothing. The scroll offset is removed
			// first, then headers are tested and stripped, then widths and heights are summed
			// until they pass the point. For example, with a 10-pixel row header, a 12-pixel
			// column header and columns of 40 and 50, point (65, 20) becomes (55, 8) and falls in
			// column 1.
			HitTestInfo info = new HitTestInfo();

			x -= this.AutoScrollPosition.X;
			y -= this.AutoScrollPosition.Y;

			if (x < 0 || y < 0)
			{
				return info;
			}

			if (this._rowHeadersVisible && this._columnHeadersVisible)
			{
				if (x < this._rowHeaderWidth && y < this._columnHeaderHeight)
				{
					// The corner where both headers meet yields the default HitTestInfo.
					return info; // NULL
				}
			}

			// 列ヘッダー
			if (this._columnHeadersVisible)
			{
				if (y < this._columnHeaderHeight)
				{
					info = new HitTestInfo(-1, -1, HitTestType.ColumnHeader);
					return info;
				}
				else
				{
					y -= this._columnHeaderHeight;
				}
			}

			// 行ヘッダー
			if (this._rowHeadersVisible)
			{
				if (x < this._rowHeaderWidth)
				{
					info = new HitTestInfo(-1, -1, HitTestType.RowHeader);
					return info;
				}
				else
				{
					x -= this._rowHeaderWidth;
				}
			}

			// セル
			int w = 0;
			int h = 0;
			int movecolumn;
			int moverow;
			for(movecolumn=0; movecolumn<this._columns; movecolumn++)
			{
				w += _column[movecolumn].PreferredColumnWidth;
				if (x < w)
				{
					break;
				}
			}

			for(moverow=0; moverow<this._rows; moverow++)
			{
				h += this._row[moverow].PreferredRowHeight;
				if (y < h)
				{
					break;
				}
			}
	
			// The loops ran past the last column or row, so the point is beyond the grid.
			if (movecolumn >= this._columns || moverow >= this._rows)
			{
				return info; // NULL
			}

			// A hit inside a block reports the block's top-left cell, matching the rule in
			// ChangeCurrentIndex.
			CellRange cellrange =this.SearchBlock(movecolumn, moverow);
			if(cellrange != null)
			{
				movecolumn = cellrange.Left;
				moverow = cellrange.Top;
			}
			info = new HitTestInfo(movecolumn, moverow, HitTestType.Cell);
			return info;
		}

		/// <summary>
		/// 指定されたポイントから、該当位置にあるグリッドの情報にアクセスします。
		/// </summary>
		/// <param name="position">Point 構造体。グリッド上の座標を含む。</param>
		/// <returns>情報</returns>
		public HitTestInfo HitTest(Point position)
		{
			return HitTest(position.X, position.Y);
		}

		#region ISupportInitialize

		/// <summary>
		/// フォームやコントロールの初期化を開始します。
		/// </summary>
		public void BeginInit()
		{
			// From here until EndInit, size and array setters stage their values and the display
			// setters skip ResizeDisplay.
			this._init = true;
		}

		/// <summary>
		/// フォームやコントロールの初期化を終了します。
		/// </summary>
		public void EndInit()
		{
			// Applies staged values in order: data and cells, then column and row arrays, then
			// dimensions, and finally ResizeData fits every array to the new dimensions.
			try
			{
				if(this._initdata != null)
				{
					this._data = this._initdata;
					this._initdata = null;
				}

				if(this._initcell != null)
				{
					this._cell = this._initcell;
					this._initcell = null;
				}

				if(this._initcolumn != null)
				{
					// The old entries are released before the staged array replaces them.
					for(int i=0; i<this._columns; i++)
					{
						this._column[i].Dispose();
					}
					this._column = this._initcolumn;
					this._initcolumn = null;
				}

				if(this._initrow != null)
				{
					for(int i=0; i<this._rows; i++)
					{
						this._row[i].Dispose();
					}
					this._row = this._initrow;
					this._initrow = null;
				}

				this._columns = this._initcolumns;
				this._rows = this._initrows;
				this.ResizeData();
			}
			finally
			{
				// _init is cleared even on failure, so the control does not stay in staging mode.
				this._init = false;
			}
			ResizeDisplay();
		}

		#endregion
		////////////////////////////////////////////////////////////////
		// Events
		////////////////////////////////////////////////////////////////
		private void SpreadControl_Paint(object sender, PaintEventArgs e)
		{
			// スプレッドを静的に描画する

			Graphics g = GetGraphicsFromImage();

            // While initializing, nothing is drawn into the buffer, but the existing buffer is
            // still copied to the screen below.
            if (!this._init)
            {
                // Clears what the last drawing left outside the current rows and columns.
                g.Clear(this.BackColor);
                ////////////////////////////////////////////////////////////
                // 列ヘッダー部分
                ////////////////////////////////////////////////////////////
                if (_columnHeadersVisible)
                {
                    // Each column header's left edge is recomputed by summing the widths before
                    // it, the same way SetCell places cells.
                    int left, top, w, h;
                    Point ap = this.AutoScrollPosition;
                    top = ap.Y;
                    h = this._columnHeaderHeight;

                    for (int j = 0; j < this._columns; j++)
                    {
                        Pen headerpen = new Pen(this._column[j].HeaderForeColor, 1f);
                        Brush headerforebrush = new SolidBrush(this._column[j].HeaderForeColor);
                        Brush headerbackbrush = new SolidBrush(this._column[j].HeaderBackColor);

                        Point ap2 = this.AutoScrollPosition;
                        left = ap2.X;
                        for (int i = 0; i < j; i++)
                        {
                            left = left + this._column[i].PreferredColumnWidth;
                        }
                        // ヘッダー分足す
                        if (this._rowHeadersVisible)
                        {
                            left = left + this._rowHeaderWidth;
                        }
                        w = this._column[j].PreferredColumnWidth;

                        Rectangle headerrect = new Rectangle(left, top, w, h);
                        g.FillRectangle(headerbackbrush, headerrect);
                        g.DrawRectangle(headerpen, headerrect);
                        g.DrawString(this._column[j].HeaderText, this._column[j].HeaderFont, headerforebrush, headerrect);
                        headerpen.Dispose(); headerforebrush.Dispose(); headerbackbrush.Dispose();

                    }
                }

                ////////////////////////////////////////////////////////////
                // 行ヘッダー部分
                ////////////////////////////////////////////////////////////
                if (this._rowHeadersVisible)
                {
                    // Row headers sit at the scrolled left edge and span the full header width;
                    // each top is a sum of the preceding row heights.
                    int left, top, w, h;
                    Point ap = this.AutoScrollPosition;
                    left = ap.X;
                    w = this._rowHeaderWidth;

                    for (int i = 0; i < this._rows; i++)
                    {
                        Pen headerpen = new Pen(this._row[i].HeaderForeColor, 1f);
                        Brush headerforebrush = new SolidBrush(this._row[i].HeaderForeColor);
                        Brush headerbackbrush = new SolidBrush(this._row[i].HeaderBackColor);

                        Point ap2 = this.AutoScrollPosition;
                        top = ap2.Y;
                        for (int j = 0; j < i; j++)
                        {
                            top = top + this._row[j].PreferredRowHeight;
                        }
                        // ヘッダー分足す
                        if (this._columnHeadersVisible)
                        {
                            top = top + this._columnHeaderHeight;
                        }
                        h = this._row[i].PreferredRowHeight;

                        Rectangle headerrect = new Rectangle(left, top, w, h);
                        g.FillRectangle(headerbackbrush, headerrect);
                        g.DrawRectangle(headerpen, headerrect);
                        g.DrawString(this._row[i].HeaderText, this._row[i].HeaderFont, headerforebrush, headerrect);
                        headerpen.Dispose(); headerforebrush.Dispose(); headerbackbrush.Dispose();

                    }
                }



                for (int r = 0; r < this._rows; r++)
                {
                    ////////////////////////////////////////////////////////////
                    // 行位置（上端）
                    ////////////////////////////////////////////////////////////
                    int v = this.AutoScrollPosition.Y;
                    for (int i = 0; i < r; i++)
                    {
                        v = v + this._row[i].PreferredRowHeight;
                    }
                    // ヘッダー分足す
                    if (this._columnHeadersVisible)
                    {
                        v = v + this._columnHeaderHeight;
                    }
                    int h = this._row[r].PreferredRowHeight;


                    ////////////////////////////////////////////////////////////
                    // 行描画
                    ////////////////////////////////////////////////////////////
                    for (int c = 0; c < _columns; c++)
                    {
                        // Every cell is visited; inner block cells draw nothing, so each block is
                        // painted once from its top-left cell.
                        SetCell(g, c, r);
                    }
                }
            }
			

			// 作業バッファメモリの状態を表示
			e.Graphics.DrawImageUnscaled(bitmap, 0, 0, bitmap.Width, bitmap.Height);

		}

		/// <summary>
		/// Focus changes have no effect on the grid.
		/// </summary>
		private void SpreadControl_Enter(object sender, EventArgs e)
		{
		}

		private void SpreadControl_Leave(object sender, EventArgs e)
		{
		}


		/// <summary>
		/// On click, double-click and mouse down alike, a hit on a cell makes it current, with
		/// blocks already snapped by HitTest.
		/// </summary>
		private void SpreadControl_MouseClick(object sender, MouseEventArgs e)
		{
			HitTestInfo info = this.HitTest(e.X, e.Y);
			if (info.Type == HitTestType.Cell)
			{
				this.MoveTo(info.Column, info.Row);
			}
		}

		private void SpreadControl_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			HitTestInfo info = this.HitTest(e.X, e.Y);
			if (info.Type == HitTestType.Cell)
			{
				this.MoveTo(info.Column, info.Row);
			}
		}

		private void SpreadControl_MouseDown(object sender, MouseEventArgs e)
		{
			HitTestInfo info = this.HitTest(e.X, e.Y);
			if (info.Type == HitTestType.Cell)
			{
				this.MoveTo(info.Column, info.Row);
			}
		}

		private void SpreadControl_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
		}

		/// <summary>
		/// The arrow keys move the current cell, so they reach KeyDown instead of moving the focus.
		/// </summary>
		private void SpreadControl_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
		{
			// Marking these keys as input keys sends them to KeyDown instead of letting them move
			// focus between controls.
			switch(e.KeyCode)
			{
				case Keys.Up:
				case Keys.Down:
				case Keys.Left:
				case Keys.Right:
					e.IsInputKey = true;
					break;
			}
		}

		private void SpreadControl_KeyDown(object sender, KeyEventArgs e)
		{
			// Keys other than the arrows return before EnterControl, so only a move scrolls the
			// view.
			switch(e.KeyCode)
			{
				case Keys.Up:
					this.MoveUp();
					break;
				case Keys.Down:
					this.MoveDown();
					break;
				case Keys.Left:
					this.MoveLeft();
					break;
				case Keys.Right:
					this.MoveRight();
					break;
				default:
					return;
			}
			this.EnterControl();
		}

		private void SpreadControl_PropertyChange(object sender, System.EventArgs e)
		{
			// Column or row changes can alter sizes, so the content is re-measured before
			// repainting.
			ResizeDisplay();
		}
		private void CellRange_PropertyChange(object sender, System.EventArgs e)
		{
			// Block changes do not alter the content size, so a repaint alone is enough.
			this.Refresh();
		}

		
		// ---------------------------------------------------------------------------
		private Graphics GetGraphicsFromImage()
		{
			// Returns the shared buffer Graphics; callers must not dispose it. The bitmap and its
			// Graphics are created on first use and rebuilt together whenever the client size
			// differs from the bitmap size.
			if(bitmap == null)
			{                
				bitmap = new Bitmap(this.ClientSize.Width, this.ClientSize.Height);
				gBuf = System.Drawing.Graphics.FromImage(bitmap);
			}
			else
			{
				if(bitmap.Width != this.ClientSize.Width || bitmap.Height != this.ClientSize.Height)
				{
					bitmap.Dispose();
					bitmap = new Bitmap(this.ClientSize.Width, this.ClientSize.Height);
				
					gBuf.Dispose();
					gBuf = System.Drawing.Graphics.FromImage(bitmap);
				}
			}
			return gBuf;
		}
	}
}
