using System;
using System.IO;
using System.Windows.Forms;

/// <summary>
/// Stand-in for 枠別脚質別複勝率 (CourseBias.exe), the separate program that the viewer's options
/// check (file version 1.0.1.0) and its menu starts: it records that it started in
/// CourseBias.log beside itself and shows a window saying so.
/// </summary>
static class Program
{
	[STAThread]
	static void Main()
	{
		File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CourseBias.log"), DateTime.Now.ToString("s") + " started\n");
		Form form = new Form();
		form.Text = "枠別脚質別複勝率 (stand-in)";
		form.Controls.Add(new Label { Text = "枠別脚質別複勝率 stand-in started.", Dock = DockStyle.Fill });
		Application.Run(form);
	}
}
