using System;
using System.Drawing;
using System.Windows.Forms;
using App.Core;

// A form skinned by a TitleBar that holds one of each themed control.
static class Program {
	[STAThread]
	static void Main() {
		Application.EnableVisualStyles();
		var form = new Form { ClientSize = new Size(420, 300), StartPosition = FormStartPosition.CenterScreen, Text = "AppCore example" };
		var titleBar = new TitleBar { Text = form.Text };
		form.Controls.Add(titleBar);
		var headerBar = new HeaderBar { Text = "Progress", Bounds = new Rectangle(20, 40, 380, 110) };
		var progressBar = new AnimatedProgressBar { Bounds = new Rectangle(15, 45, 350, 24), Value = 30 };
		var button = new ThemedButton { Text = "Increment", Bounds = new Rectangle(15, 75, 120, 28) };
		button.Click += (sender, e) => progressBar.Increment(10);
		headerBar.Controls.AddRange(new Control[] { progressBar, button });
		var separator = new GradientSeparator { Bounds = new Rectangle(20, 160, 380, 14) };
		var glowLabel = new GlowLabel { Caption = "Glow", Location = new Point(160, 185) };
		titleBar.Controls.AddRange(new Control[] { headerBar, separator, glowLabel });
		Application.Run(form);
	}
}
