using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Threading;

namespace App.Core {
    struct ColoredText {
		public string Text;
		public string Caption => Text;
		private Color tint;
		public Color Tint { get => tint; set => tint = value; }
        public ColoredText(string text, Color color) {
			Text = text;
			tint = color;
		}
  
    }
	class TitleBar : ThemedContainer {
		public TitleBar() {
            HeaderHeight = 24;
			KeyColor = Color.Fuchsia;
		}
  
	
			protected override void OnLoad() {}

			protected override void OnPaint() {
				Canvas.Clear(Color.FromArgb(24, 24, 24));
				DrawGradient(Color.FromArgb(14, 134, 225), Color.FromArgb(0, 70, 128), 11, 8, Width - 22, 17);
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(14, 134, 225)), 11, 3, Width - 22, 5);
				var pen = new Pen(Color.FromArgb(13, Color.White));
				Canvas.DrawLine(pen, 10, 1, 10, Height);
				Canvas.DrawLine(pen, Width - 11, 1, Width - 11, Height);
				Canvas.DrawLine(pen, 11, Height - 11, Width - 12, Height - 11);
				Canvas.DrawLine(pen, 11, 29, Width - 12, 29);
				Canvas.DrawLine(pen, 11, 25, Width - 12, 25);
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(13, Color.White)), 0, 2, Width, 6);
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(13, Color.White)), 0, Height - 6, Width, 4);
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(24, 24, 24)), 11, Height - 6, Width - 22, 4);
				var hatch = new HatchBrush(HatchStyle.Trellis, Color.FromArgb(24, 24, 24), Color.FromArgb(8, 8, 8));
				Canvas.FillRectangle(hatch, 11, 30, Width - 22, Height - 41);
				DrawText(Brushes.White, HorizontalAlignment.Left, 15, 2);
				DrawBorders(new Pen(Color.FromArgb(58, 58, 58)), 1);
				DrawBorders(Pens.Black);
				pen = new Pen(Color.FromArgb(25, Color.White));
				Canvas.DrawLine(pen, 11, 3, Width - 12, 3);
				Canvas.DrawLine(pen, 12, 2, 12, 7);
				Canvas.DrawLine(pen, Width - 13, 2, Width - 13, 7);
				Canvas.DrawLine(Pens.Black, 11, 0, 11, Height);
				Canvas.DrawLine(Pens.Black, Width - 12, 0, Width - 12, Height);
				Canvas.DrawRectangle(Pens.Black, 11, 2, Width - 23, 22);
				Canvas.DrawLine(Pens.Black, 11, Height - 12, Width - 12, Height - 12);
				Canvas.DrawLine(Pens.Black, 11, 30, Width - 12, 30);
				DrawCorners(Color.Fuchsia);
			}
		}
  
	
	class ThemedButton : ThemedControl {
			protected override void OnLoad() {}
			protected override void OnPaint() {
				DrawBorders(new Pen(Color.FromArgb(32, 32, 32)), 1);
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(62, 62, 62)), 0, 0, Width, 8);
				DrawBorders(Pens.Black, 2);
				DrawBorders(Pens.Black);
				if (CurrentStage == Stage.SecondStage) {
					Canvas.FillRectangle(new SolidBrush(Color.FromArgb(14, 134, 225)), 3, 3, Width - 6, Height - 6);
					DrawBorders(new Pen(Color.FromArgb(0, 66, 108)), 3);
				} else if (CurrentStage == Stage.ThirdStage) {
					Canvas.FillRectangle(new SolidBrush(Color.FromArgb(0, 44, 72)), 3, 3, Width - 6, Height - 6);
					DrawBorders(new Pen(Color.FromArgb(14, 134, 225)), 3);
				} else {
					Canvas.FillRectangle(new SolidBrush(Color.FromArgb(24, 24, 24)), 3, 3, Width - 6, Height - 6);
					DrawBorders(new Pen(Color.FromArgb(38, 38, 38)), 3);
                }
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(13, Color.White)), 3, 3, Width - 6, 8);
				if (CurrentStage == Stage.ThirdStage)
					DrawText(Brushes.White, HorizontalAlignment.Center, 1, 1);
				else DrawText(Brushes.White, HorizontalAlignment.Center, 0, 0);
			}
		}
  
	
	class AnimatedProgressBar : ThemedControl {
		private ColorBlend glowBlend;
		private float glowPosition = -1;
		private int currentValue;
		private int maximum = 100;
		private int fillWidth;
		public int Value {
				get => currentValue;
				set {
					if (value > maximum) value = maximum;
					if (value < 0) value = 0;
					currentValue = value;
					Invalidate();
				}
			}
		public int Maximum {
				get => maximum;
				set {
					if (value < 1) value = 1;
					if (currentValue > value) currentValue = value;
					maximum = value;
					Invalidate();
				}
			}
		public AnimatedProgressBar() {
			glowBlend=new ColorBlend
			{
				Colors = new[] {
					Color.FromArgb(128, 0, 255),
					Color.FromArgb(128, 0, 255),
					Color.FromArgb(0, 0, 0),
					Color.FromArgb(128, 0, 255)},
				Positions = new float[] { 0, 0.4f, 0.6f, 1 }
			};
		}
		public void Increment(int amount) {
			Value = checked(Value + amount);
		}
		protected override void OnCreateControl() {
			if (!DesignMode) {
				var animator = new Thread(this.AnimateGlow) { IsBackground = true };
				animator.Start();
			}
		}
		private void AnimateGlow() {
			while (true) {
				glowPosition += 0.01f;
				if (glowPosition >= 1) glowPosition = -1;
				// Repainting is asked for on the control's own thread: Mono's Invalidate is not thread-safe.
				if (IsHandleCreated) BeginInvoke(new MethodInvoker(Invalidate));
				Thread.Sleep(10);
			}
		}
		protected override void OnLoad() {}
		protected override void OnPaint() {
			DrawBorders(new Pen(Color.FromArgb(32, 32, 32)), 1);
			Canvas.FillRectangle(new SolidBrush(Color.FromArgb(50, 50, 50)), 0, 0, Width, 8);
			DrawGradient(Color.FromArgb(8, 8, 8), Color.FromArgb(23, 23, 23), 2, 2, Width - 4, Height - 4, 90);
			fillWidth = (int)Math.Round((double)currentValue / maximum * Width);
			if (fillWidth != 0) {
				Canvas.SetClip(new Rectangle(3, 3, fillWidth - 6, Height - 6));
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(128, 0, 255)), 0, 0, fillWidth, Height);
				DrawGradient(glowBlend, (int)Math.Round(glowPosition * fillWidth), 0, fillWidth, Height, 0);
				DrawBorders(new Pen(Color.FromArgb(15, Color.White)), 3, 3, fillWidth - 6, Height - 6);
				Canvas.FillRectangle(new SolidBrush(Color.FromArgb(13, Color.White)), 3, 3, Width - 6, 5);
				Canvas.ResetClip();
			}
			DrawBorders(Pens.Black, 2);
			DrawBorders(Pens.Black);
		}
		}
  
	
	class HeaderBar : ThemedContainer {
		public HeaderBar() {
			NoRounding = true;
			HeaderHeight = 26;
		}
		
			protected override void OnLoad() {}

			protected override void OnPaint() {
				Canvas.Clear(Color.FromArgb(24, 24, 24));
				DrawGradient(Color.FromArgb(14, 134, 225), Color.FromArgb(0, 70, 128), 5, 5, Width - 10, 26);
				Canvas.DrawLine(new Pen(Color.FromArgb(20, Color.White)), 7, 7, Width - 8, 7);
				DrawBorders(Pens.Black, 5, 5, Width - 10, 26, 1);
				DrawBorders(new Pen(Color.FromArgb(36, 36, 36)), 5, 5, Width - 10, 26);
				DrawBorders(new Pen(Color.FromArgb(8, 8, 8)), 5, 34, Width - 10, Height - 39, 1);
				DrawBorders(new Pen(Color.FromArgb(36, 36, 36)), 5, 34, Width - 10, Height - 39);
				DrawBorders(new Pen(Color.FromArgb(36, 36, 36)), 1);
				DrawBorders(Pens.Black);
				Canvas.DrawLine(new Pen(Color.FromArgb(48, 48, 48)), 1, 1, Width - 2, 1);
				DrawText(Brushes.White, HorizontalAlignment.Left, 9, 5);
			}
		}
  
	
	
	class GradientSeparator : ThemedControl {
		private Orientation orientation;
		public Orientation Orientation {
			get => orientation;
			set {
				orientation = value;
				if (value == Orientation.Vertical) {
					LockHeight = 0;
					LockWidth = 14;
				} else {
					LockHeight = 14;
					LockWidth = 0;
				}
				Invalidate();
			}
		}
		public GradientSeparator() {
			IsTransparent = true;
			BackColor = Color.Transparent;
			LockHeight = 14;
		}
		protected override void OnLoad() {}
		protected override void OnPaint() {
			Canvas.Clear(BackColor);
			var shadowBlend = new ColorBlend();
			var highlightBlend = new ColorBlend();
			shadowBlend.Positions = new float[] { 0, 0.15f, 0.85f, 1 };
			highlightBlend.Positions = new float[] { 0, 0.15f, 0.5f, 0.85f, 1 };
			shadowBlend.Colors = new Color[] { Color.Transparent, Color.Black, Color.Black, Color.Transparent };
			highlightBlend.Colors = new Color[] { Color.Transparent, Color.FromArgb(35, 35, 35), Color.FromArgb(45, 45, 45), Color.FromArgb(35, 35, 35), Color.Transparent };
			if (orientation == Orientation.Vertical) {
				DrawGradient(shadowBlend, 6, 0, 1, Height);
				DrawGradient(highlightBlend, 7, 0, 1, Height);
			} else {
				DrawGradient(shadowBlend, 0, 6, Width, 1, 0);
				DrawGradient(highlightBlend, 0, 7, Width, 1, 0);
			}
		}
    }
}
