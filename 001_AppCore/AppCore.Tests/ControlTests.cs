using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using App.Core;
using Xunit;

public class ControlTests {
	// Raises a control's protected mouse handler as the window system would.
	static void Raise(Control control, string handler, EventArgs args) {
		typeof(Control).GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { args.GetType() }, null).Invoke(control, new object[] { args });
	}

	static MouseEventArgs Left(int x, int y) => new MouseEventArgs(MouseButtons.Left, 1, x, y, 0);

	static Bitmap Draw(Control control) {
		var bitmap = new Bitmap(control.Width, control.Height);
		control.DrawToBitmap(bitmap, new Rectangle(Point.Empty, control.Size));
		return bitmap;
	}

	static int GlowStep(GlowLabel label) => (int)typeof(GlowLabel).GetField("glowStep", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(label);

	static bool WaitFor(Func<bool> condition) {
		for (var i = 0; i < 100 && !condition(); i++) Thread.Sleep(20);
		return condition();
	}

	[Fact]
	public void GlowLabelGlowsOnEnterFadesOnLeaveAndTogglesCheckedOnClick() {
		using (var label = new GlowLabel { Caption = "Go" }) {
			Assert.Equal("", new GlowLabel().Caption);
			Raise(label, "OnMouseEnter", EventArgs.Empty);
			Assert.True(WaitFor(() => GlowStep(label) == 5));
			Raise(label, "OnMouseLeave", EventArgs.Empty);
			Assert.True(WaitFor(() => GlowStep(label) == 0));

			var unchecked_ = Draw(label).GetPixel(label.Width - 13, 10);
			Raise(label, "OnMouseDown", Left(5, 5));
			Raise(label, "OnMouseUp", Left(5, 5));
			Assert.True(label.Checked);
			Assert.Equal(Color.White.ToArgb(), Draw(label).GetPixel(label.Width - 13, 10).ToArgb());
			Assert.NotEqual(Color.White.ToArgb(), unchecked_.ToArgb());
			Raise(label, "OnMouseDown", Left(5, 5));
			Assert.False(label.Checked);

			label.ToggleMode = GlowLabel.ToggleMode2.On;
			Raise(label, "OnMouseDown", Left(5, 5));
			Assert.False(label.Checked);
		}
	}

	[Fact]
	public void TitleBarSkinsItsFormAndDragsItByTheHeader() {
		using (var form = new Form { StartPosition = FormStartPosition.Manual, Location = new Point(100, 100), Size = new Size(300, 200) }) {
			var titleBar = new TitleBar();
			form.Controls.Add(titleBar);
			var untitled = Draw(titleBar);
			titleBar.Text = "Title";
			Assert.Equal(FormBorderStyle.None, form.FormBorderStyle);
			Assert.Equal(Color.Fuchsia, form.TransparencyKey);
			Assert.Equal(form.ClientSize, titleBar.Size);

			var bitmap = Draw(titleBar);
			Assert.Equal(Color.Fuchsia.ToArgb(), bitmap.GetPixel(0, 0).ToArgb());
			Assert.Contains(true, Enumerable.Range(15, 40).Select(x => bitmap.GetPixel(x, 14) != untitled.GetPixel(x, 14)));

			Raise(titleBar, "OnMouseDown", Left(50, 10));
			Raise(titleBar, "OnMouseMove", Left(70, 15));
			Raise(titleBar, "OnMouseUp", Left(70, 15));
			Assert.Equal(new Point(120, 105), form.Location);
			Raise(titleBar, "OnMouseDown", Left(50, 100));
			Raise(titleBar, "OnMouseMove", Left(70, 115));
			Assert.Equal(new Point(120, 105), form.Location);
		}
	}

	[Fact]
	public void ThemedButtonFollowsTheMouseThroughItsStages() {
		using (var button = new ThemedButton { Size = new Size(100, 30) }) {
			var normal = Draw(button).GetPixel(50, 20);
			Raise(button, "OnMouseEnter", EventArgs.Empty);
			Assert.Equal(Stage.SecondStage, button.CurrentStage);
			Assert.Equal(Color.FromArgb(14, 134, 225).ToArgb(), Draw(button).GetPixel(50, 20).ToArgb());
			Raise(button, "OnMouseDown", Left(5, 5));
			Assert.Equal(Stage.ThirdStage, button.CurrentStage);
			Assert.Equal(Color.FromArgb(0, 44, 72).ToArgb(), Draw(button).GetPixel(50, 20).ToArgb());
			Raise(button, "OnMouseUp", Left(5, 5));
			Assert.Equal(Stage.SecondStage, button.CurrentStage);
			Raise(button, "OnMouseLeave", EventArgs.Empty);
			Assert.Equal(Stage.FirstStage, button.CurrentStage);
			Assert.Equal(Color.FromArgb(24, 24, 24).ToArgb(), normal.ToArgb());
		}
	}

	[Fact]
	public void ProgressBarClampsValueAndMaximumAndFillsToTheValue() {
		using (var bar = new AnimatedProgressBar { Size = new Size(200, 20) }) {
			bar.Increment(150);
			Assert.Equal(100, bar.Value);
			bar.Value = -5;
			Assert.Equal(0, bar.Value);
			bar.Value = 80;
			bar.Maximum = 40;
			Assert.Equal(40, bar.Value);
			bar.Maximum = 0;
			Assert.Equal(1, bar.Maximum);

			bar.Maximum = 100;
			bar.Value = 50;
			var bitmap = Draw(bar);
			Assert.Equal(Color.FromArgb(128, 0, 255).ToArgb(), bitmap.GetPixel(20, 10).ToArgb());
			Assert.NotEqual(Color.FromArgb(128, 0, 255).ToArgb(), bitmap.GetPixel(150, 10).ToArgb());
		}
	}

	[Fact]
	public void HeaderBarDrawsItsHeaderStripAndText() {
		using (var header = new HeaderBar { Size = new Size(200, 100) }) {
			var empty = Draw(header);
			header.Text = "Header";
			var bitmap = Draw(header);
			Assert.NotEqual(Color.FromArgb(24, 24, 24).ToArgb(), bitmap.GetPixel(100, 18).ToArgb());
			Assert.Equal(Color.FromArgb(24, 24, 24).ToArgb(), bitmap.GetPixel(100, 33).ToArgb());
			Assert.Contains(true, Enumerable.Range(10, 40).Select(x => bitmap.GetPixel(x, 18) != empty.GetPixel(x, 18)));
		}
	}

	[Fact]
	public void SeparatorLocksTheSizeAcrossItsOrientation() {
		using (var separator = new GradientSeparator { Size = new Size(200, 50) }) {
			Assert.Equal(new Size(200, 14), separator.Size);
			separator.Orientation = Orientation.Vertical;
			separator.Size = new Size(60, 120);
			Assert.Equal(new Size(14, 120), separator.Size);
			separator.Orientation = Orientation.Horizontal;
			separator.Size = new Size(90, 40);
			Assert.Equal(new Size(90, 14), separator.Size);
			Assert.Equal(255, Draw(separator).GetPixel(45, 6).A);
		}
	}
}
