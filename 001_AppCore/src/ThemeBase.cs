using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace App.Core {
	// Paints through a buffer: OnPaint(PaintEventArgs) sets Canvas, calls the theme's OnPaint() and draws the result.
	abstract class ThemedBase : Control {
		protected Graphics Canvas { get; private set; }
		private bool isTransparent;

		protected ThemedBase() {
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
		}

		// The parent shows through a transparent control; an opaque one paints every pixel itself.
		public bool IsTransparent {
			get => isTransparent;
			set {
				isTransparent = value;
				SetStyle(ControlStyles.SupportsTransparentBackColor, value);
			}
		}

		protected abstract void OnLoad();
		protected abstract void OnPaint();

		protected virtual int TextAreaHeight => Height;

		protected override void OnHandleCreated(EventArgs e) {
			OnLoad();
			base.OnHandleCreated(e);
		}

		protected override void OnTextChanged(EventArgs e) {
			Invalidate();
			base.OnTextChanged(e);
		}

		protected override void OnPaintBackground(PaintEventArgs e) {
			if (isTransparent) base.OnPaintBackground(e);
		}

		protected override void OnPaint(PaintEventArgs e) {
			if (Width <= 0 || Height <= 0) return;
			using (var buffer = new Bitmap(Width, Height)) {
				using (Canvas = Graphics.FromImage(buffer))
					OnPaint();
				Canvas = null;
				e.Graphics.DrawImageUnscaled(buffer, 0, 0);
			}
		}

		protected void DrawGradient(Color first, Color second, int x, int y, int width, int height, float angle = 90) {
			DrawGradient(new ColorBlend { Colors = new[] { first, second }, Positions = new[] { 0f, 1f } }, x, y, width, height, angle);
		}

		protected void DrawGradient(ColorBlend blend, int x, int y, int width, int height, float angle = 90) {
			if (width <= 0 || height <= 0) return;
			using (var brush = new LinearGradientBrush(new Rectangle(x, y, width, height), Color.Empty, Color.Empty, angle) { InterpolationColors = blend })
				Canvas.FillRectangle(brush, x, y, width, height);
		}

		protected void DrawBorders(Pen pen, int offset = 0) {
			DrawBorders(pen, 0, 0, Width, Height, offset);
		}

		protected void DrawBorders(Pen pen, int x, int y, int width, int height, int offset = 0) {
			Canvas.DrawRectangle(pen, x + offset, y + offset, width - offset * 2 - 1, height - offset * 2 - 1);
		}

		// Draws Text, centred on the text area's height, placed by the alignment and moved by the offsets.
		protected void DrawText(Brush brush, HorizontalAlignment alignment, int x, int y) {
			if (string.IsNullOrEmpty(Text)) return;
			var size = Canvas.MeasureString(Text, Font);
			float left = x;
			if (alignment == HorizontalAlignment.Center) left = (Width - size.Width) / 2 + x;
			else if (alignment == HorizontalAlignment.Right) left = Width - size.Width - x;
			Canvas.DrawString(Text, Font, brush, left, (TextAreaHeight - size.Height) / 2 + y);
		}
	}

	// A themed panel whose top HeaderHeight pixels hold its Text. Placed on a form, it skins it: the form
	// loses its border, KeyColor becomes its TransparencyKey, and dragging the header moves it.
	abstract class ThemedContainer : ThemedBase {
		private Point? dragStart;
		public int HeaderHeight { get; set; }
		public Color KeyColor { get; set; }
		public bool NoRounding { get; set; }

		protected override int TextAreaHeight => HeaderHeight;

		protected override void OnParentChanged(EventArgs e) {
			if (Parent is Form form) {
				form.FormBorderStyle = FormBorderStyle.None;
				form.TransparencyKey = KeyColor;
				Dock = DockStyle.Fill;
			}
			base.OnParentChanged(e);
		}

		protected override void OnMouseDown(MouseEventArgs e) {
			if (e.Button == MouseButtons.Left && e.Y < HeaderHeight && Parent is Form) dragStart = e.Location;
			base.OnMouseDown(e);
		}

		protected override void OnMouseMove(MouseEventArgs e) {
			if (dragStart.HasValue) Parent.Location = new Point(Parent.Left + e.X - dragStart.Value.X, Parent.Top + e.Y - dragStart.Value.Y);
			base.OnMouseMove(e);
		}

		protected override void OnMouseUp(MouseEventArgs e) {
			dragStart = null;
			base.OnMouseUp(e);
		}

		// Rounds the four corners by painting their outer pixels in the key colour.
		protected void DrawCorners(Color color) {
			if (NoRounding) return;
			using (var brush = new SolidBrush(color))
				foreach (var left in new[] { true, false })
					foreach (var top in new[] { true, false }) {
						int x = left ? 0 : Width - 1, y = top ? 0 : Height - 1;
						Canvas.FillRectangle(brush, left ? x : x - 1, y, 2, 1);
						Canvas.FillRectangle(brush, x, top ? y : y - 1, 1, 2);
					}
		}
	}

	enum Stage { FirstStage, SecondStage, ThirdStage }

	// A themed control that follows the mouse through its stages and can lock its height or width.
	abstract class ThemedControl : ThemedBase {
		private int lockHeight;
		private int lockWidth;
		public Stage CurrentStage { get; private set; }

		// A non-zero lock fixes that size; zero frees it.
		public int LockHeight {
			get => lockHeight;
			set {
				lockHeight = value;
				if (value != 0) Height = value;
			}
		}

		public int LockWidth {
			get => lockWidth;
			set {
				lockWidth = value;
				if (value != 0) Width = value;
			}
		}

		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified) {
			base.SetBoundsCore(x, y, lockWidth != 0 ? lockWidth : width, lockHeight != 0 ? lockHeight : height, specified);
		}

		private void SetStage(Stage stage) {
			CurrentStage = stage;
			Invalidate();
		}

		protected override void OnMouseEnter(EventArgs e) {
			SetStage(Stage.SecondStage);
			base.OnMouseEnter(e);
		}

		protected override void OnMouseDown(MouseEventArgs e) {
			if (e.Button == MouseButtons.Left) SetStage(Stage.ThirdStage);
			base.OnMouseDown(e);
		}

		protected override void OnMouseUp(MouseEventArgs e) {
			SetStage(Stage.SecondStage);
			base.OnMouseUp(e);
		}

		protected override void OnMouseLeave(EventArgs e) {
			SetStage(Stage.FirstStage);
			base.OnMouseLeave(e);
		}
	}
}
