/*
 * xUnit tests that drive the grid only through its public and protected members. Each grid test
 * starts from the same 3 x 3 grid built by NewGrid. The tests cover hit testing, merged blocks,
 * the events and type converters used by the designer, drawing after the grid shrinks, and
 * arrow-key movement. Test parallelization is turned off for the whole assembly, so these WinForms
 * controls are never built on several threads at once.
 */
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Windows.Forms;
using SpreadControl;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SpreadControl.Tests
{
	public class BlockTests
	{
		// Hands a key to the grid as the framework does: PreviewKeyDown, then KeyDown for an input key.
		private class KeyedGrid : SpreadControl
		{
			public void Press(Keys key)
			{
				PreviewKeyDownEventArgs preview = new PreviewKeyDownEventArgs(key);
				OnPreviewKeyDown(preview);
				// Arrow keys count as input keys only if PreviewKeyDown or IsInputKey says so, so
				// KeyDown is raised only after one of them accepts the key.
				if (preview.IsInputKey || IsInputKey(key))
					OnKeyDown(new KeyEventArgs(key));
			}

			public int[] Current
			{
				// Gives column first, then row, in the same order the assertions use.
				get { return new[] { CurrentCell.ColumnNumber, CurrentCell.RowNumber }; }
			}
		}

		// A 3 x 3 grid of 50 x 20 cells under a 12-pixel column header, with no row header.
		private static KeyedGrid NewGrid()
		{
			// With these sizes, columns start at x = 0, 50 and 100, and rows start at y = 12, 32
			// and 52.
			KeyedGrid grid = new KeyedGrid();
			grid.SetBounds(0, 0, 300, 200);
			grid.Columns = 3;
			grid.Rows = 3;
			grid.RowHeadersVisible = false;
			grid.ColumnHeaderHeight = 12;
			for (int i = 0; i < 3; i++)
			{
				grid.Column[i].PreferredColumnWidth = 50;
				grid.Column[i].PreferredRowHeight = 12;
				grid.Row[i].PreferredRowHeight = 20;
			}
			return grid;
		}

		[Fact]
		public void HitTestAnswersCellsHeadersAndTheTopLeftOfAMergedBlock()
		{
			SpreadControl grid = NewGrid();
			grid.BlockRange.Add(new CellRange(1, 0, 2, 1));

			// The point x = 130, y = 40 falls in column 2, row 1. That cell is inside block
			// (1,0)-(2,1), so the expected answer is the block's top-left cell (1,0).
			HitTestInfo inBlock = grid.HitTest(130, 40);
			Assert.Equal(new[] { 1, 0 }, new[] { inBlock.Column, inBlock.Row });
			Assert.Equal(HitTestType.Cell, inBlock.Type);

			// The point y = 60 falls in row 2, which lies below the block, so the cell itself is
			// answered.
			HitTestInfo outside = grid.HitTest(130, 60);
			Assert.Equal(new[] { 2, 2 }, new[] { outside.Column, outside.Row });

			Assert.Equal(HitTestType.ColumnHeader, grid.HitTest(10, 5).Type);
			// The point y = 100 lies past the last row, which ends at 72, so nothing is hit.
			Assert.Equal(HitTestType.None, grid.HitTest(10, 100).Type);
		}

		[Fact]
		public void AddingABlockRaisesPropertyChange()
		{
			CellRangeCollection blocks = new CellRangeCollection();
			int changes = 0;
			blocks.PropertyChange += delegate { changes++; };

			blocks.Add(new CellRange(0, 0, 1, 1));

			Assert.Equal(1, changes);
			Assert.Single(blocks);
		}

		[Fact]
		public void DrawingABlockClampsItToTheGrid()
		{
			SpreadControl grid = NewGrid();
			// This block reaches past the three columns and three rows of the grid.
			CellRange block = new CellRange(1, 1, 9, 9);
			grid.BlockRange.Add(block);

			// After this cell assignment, the test expects the block's right and bottom edges to
			// be pulled in to the last column and row, 2.
			grid[1, 1] = "merged";

			Assert.Equal(new[] { 2, 2 }, new[] { block.Right, block.Bottom });
			Assert.True(block.Contains(2, 2));
			Assert.False(block.Contains(0, 2));
		}

		[Fact]
		public void ConverterWritesTheBlockAsTextAndAsItsConstructor()
		{
			TypeConverter converter = TypeDescriptor.GetConverter(typeof(CellRange));
			CellRange block = new CellRange(1, 2, 3, 4);

			// The text form is Left,Top-Right,Bottom. The copy is built by invoking the
			// descriptor's constructor and is then checked through the same text.
			Assert.Equal("1,2-3,4", converter.ConvertTo(block, typeof(string)));
			InstanceDescriptor descriptor = (InstanceDescriptor)converter.ConvertTo(block, typeof(InstanceDescriptor));
			CellRange copy = (CellRange)descriptor.Invoke();
			Assert.Equal("1,2-3,4", converter.ConvertTo(copy, typeof(string)));
		}

		[Fact]
		public void ColumnConverterDescribesTheColumnByItsNineValueConstructor()
		{
			SpreadColumn column = new SpreadColumn();
			column.HeaderText = "指数";
			column.HeaderFont = new Font(FontFamily.GenericSansSerif, 14);
			column.HeaderForeColor = Color.Red;
			column.HeaderBackColor = Color.Wheat;
			column.Font = new Font(FontFamily.GenericMonospace, 9);
			column.ForeColor = Color.Blue;
			column.BackColor = Color.PaleGreen;
			column.PreferredColumnWidth = 90;
			column.PreferredRowHeight = 24;

			InstanceDescriptor descriptor = (InstanceDescriptor)TypeDescriptor.GetConverter(column).ConvertTo(column, typeof(InstanceDescriptor));
			SpreadColumn copy = (SpreadColumn)descriptor.Invoke();

			System.Func<SpreadColumn, object[]> values = c => new object[] { c.HeaderText, c.HeaderFont, c.HeaderForeColor,
				c.HeaderBackColor, c.Font, c.ForeColor, c.BackColor, c.PreferredColumnWidth, c.PreferredRowHeight };
			Assert.Equal(values(column), values(copy));
		}

		[Fact]
		public void TheDesignerWritesEveryValueThatDiffersFromTheGridsOwn()
		{
			SpreadControl grid = new SpreadControl();
			grid.Rows = 2;
			grid.Columns = 3;
			grid.IsShadow = true;
			grid.IsBorder = true;
			grid.IsAntiAlias = true;
			PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(grid);
			// Each property changed above must report that the designer should write it.
			foreach (string name in new[] { "Rows", "Columns", "IsShadow", "IsBorder", "IsAntiAlias" })
				Assert.True(properties[name].ShouldSerializeValue(grid), name);

			SpreadRow row = new SpreadRow();
			row.IsKeshi = true;
			InstanceDescriptor descriptor = (InstanceDescriptor)TypeDescriptor.GetConverter(row).ConvertTo(row, typeof(InstanceDescriptor));
			// Either the constructor restores IsKeshi or the designer is left to write it.
			Assert.True(((SpreadRow)descriptor.Invoke()).IsKeshi || !descriptor.IsComplete);
		}

		[Fact]
		public void ANullCellAndArraysOfAnotherLengthDrawAndShrinkingClearsWhatIsLeft()
		{
			SpreadControl grid = NewGrid();
			grid.cellBackColor(0, 2, Color.Red);
			Bitmap drawn = new Bitmap(300, 200);
			grid.DrawToBitmap(drawn, new Rectangle(0, 0, 300, 200));
			// The pixel at x = 125, y = 22 lies in row 0, column 2, the cell that was coloured
			// red.
			Assert.Equal(Color.Red.ToArgb(), drawn.GetPixel(125, 22).ToArgb());

			grid.Columns = 2;
			grid[0, 0] = null;
			grid[0, 0] = "x";
			grid.Column = new[] { new SpreadColumn() };
			grid.Row = new[] { new SpreadRow() };
			grid.DrawToBitmap(drawn, new Rectangle(0, 0, 300, 200));
			// After column 2 is removed, the same pixel must no longer show its red background.
			Assert.NotEqual(Color.Red.ToArgb(), drawn.GetPixel(125, 22).ToArgb());
		}

		[Fact]
		public void ArrowKeysMoveTheCurrentCellAndDownStepsOverAMergedBlock()
		{
			KeyedGrid grid = NewGrid();
			grid.BlockRange.Add(new CellRange(0, 0, 0, 1));

			grid.Press(Keys.Right);
			Assert.Equal(new[] { 1, 0 }, grid.Current);
			grid.Press(Keys.Left);
			Assert.Equal(new[] { 0, 0 }, grid.Current);
			grid.Press(Keys.Down);
			// Block (0,0)-(0,1) covers rows 0 and 1 of column 0, so Down from row 0 lands on row
			// 2.
			Assert.Equal(new[] { 0, 2 }, grid.Current);
			grid.Press(Keys.Up);
			Assert.Equal(new[] { 0, 0 }, grid.Current);
		}
	}
}
