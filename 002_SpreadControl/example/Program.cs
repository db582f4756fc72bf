using System;
using System.Drawing;
using System.Windows.Forms;

namespace SpreadControlExample
{
	/// <summary>
	/// The library's example: a grid with headers, values, cell colours, one merged block and one
	/// struck-out row (IsKeshi); a click shows what HitTest answers for that point, and a click or
	/// an arrow key shows the CurrentCell.
	/// </summary>
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Form form = new Form();
			form.Text = "SpreadControl example";
			form.ClientSize = new Size(420, 200);

			SpreadControl.SpreadControl grid = new SpreadControl.SpreadControl();
			grid.Columns = 4;
			grid.Rows = 4;
			grid.IsBorder = true;
			grid.SetBounds(10, 10, 400, 140);
			string[] headers = { "馬番", "馬名", "指数", "前走" };
			for (int c = 0; c < grid.Columns; c++)
			{
				grid.Column[c].HeaderText = headers[c];
				grid.Column[c].PreferredColumnWidth = 90;
			}
			for (int r = 0; r < grid.Rows; r++)
			{
				grid.Row[r].HeaderText = (r + 1).ToString();
				grid.Row[r].PreferredRowHeight = 24;
				grid[r, 0] = (r + 1).ToString();
				grid[r, 1] = "Horse " + (r + 1);
				grid[r, 2] = (60 + r * 3).ToString();
				grid.cellBackColor(r, 3, r % 2 == 0 ? Color.PaleGreen : Color.Wheat);
			}
			grid.cellForeColor(3, 2, Color.Red);
			grid[0, 3] = "merged block";
			grid.BlockRange.Add(new SpreadControl.CellRange(3, 0, 3, 1));
			grid.Row[2].IsKeshi = true;

			Label answer = new Label();
			answer.SetBounds(10, 160, 400, 30);
			answer.Text = "Click the grid.";
			Func<string> current = () => "CurrentCell: column " + grid.CurrentCell.ColumnNumber + ", row " + grid.CurrentCell.RowNumber;
			grid.MouseClick += delegate(object sender, MouseEventArgs e)
			{
				SpreadControl.HitTestInfo info = grid.HitTest(e.X, e.Y);
				answer.Text = "HitTest: " + info.Type + ", column " + info.Column + ", row " + info.Row + "; " + current();
			};
			grid.KeyDown += delegate(object sender, KeyEventArgs e)
			{
				answer.Text = current();
			};

			form.Controls.Add(grid);
			form.Controls.Add(answer);
			Application.Run(form);
		}
	}
}
