using System;

using System.Diagnostics;

using System.Drawing;

using System.Drawing.Drawing2D;

using System.Drawing.Text;

using System.Runtime.CompilerServices;

using System.Windows.Forms;

using Microsoft.VisualBasic.CompilerServices;

namespace App.Core
{
    [ToolboxBitmap(typeof(System.Windows.Forms.Button))]
	internal class GlowLabel : System.Windows.Forms.Label
	{

		public enum EffectKind
		{

			Static = 1,

			Pulse = 2,

			None = 0
		}

		public enum ToggleMode2
		{

			Off,

			On
		}
		public GlowLabel()
		{
			this.EnabledChanged += new EventHandler(this.GlowLabel_EnabledChanged);
			this.ForeColorChanged += new EventHandler(this.GlowLabel_ForeColorChanged);
			this.MouseDown += new MouseEventHandler(this.GlowLabel_MouseDown);
			this.MouseEnter += new EventHandler(this.GlowLabel_MouseEnter);
			this.MouseLeave += new EventHandler(this.GlowLabel_MouseLeave);
			this.MouseUp += new MouseEventHandler(this.GlowLabel_MouseUp);
			base.TextAlignChanged += new EventHandler(this.GlowLabel_TextAlignChanged);
			this.roundedFill = true;
			this.cornerRadius = 3;
			this.borderColor = Color.Black;
			this.borderAlpha = 255;
			this.transparentFill = false;
			this.gradientOffset = 1;
			this.gradientEndColor = Color.Black;
			this.shadowColor = Color.Black;
			this.gradientMode = LinearGradientMode.Vertical;
			this.primaryEffect = GlowLabel.EffectKind.Static;
			this.secondaryEffect = GlowLabel.EffectKind.Static;
			this.animationInterval = 50;
			this.textColor = Color.Black;
			this.outlineWidth = 3;
			this.glowEnabled = true;
			this.glowAlphaOffset = 1;
			this.glowColor = Color.Black;
			this.toggleMode = GlowLabel.ToggleMode2.Off;
			this.isChecked = false;
			this.glowPenWidth = 1;
			this.borderPen = new Pen(new SolidBrush(this.borderColor));
			this.shadowPen = new Pen(new SolidBrush(this.shadowColor));
			this.foreBrush = new SolidBrush(this.ForeColor);
			this.GlowTimer = new System.Timers.Timer();
			this.UnGlowTimer = new System.Timers.Timer();
			this.isPressed = false;
			this.glowStep = 0;
			this.autoSizeLocked = false;
			this.DoubleBuffered = true;
			this.BackColor = Color.Transparent;
			this.ShadowColor = Color.Black;
			this.PrimaryEffect = GlowLabel.EffectKind.Static;
			this.RoundedFill = true;
			this.Font = new Font(ResourceStrings.ReadString(786), 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.ForeColor = Color.WhiteSmoke;
			this.GlowColor = Color.Black;
			this.TransparentFill = true;
			this.GradientEndColor = Color.Black;
			this.GradientMode = LinearGradientMode.Vertical;
			this.GradientOffset = 50;
			this.Location = new Point(43, 92);
			this.Caption = ResourceStrings.ReadString(106061);
			this.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.CornerRadius = 8;
			this.Size = new Size(95, 48);
			this.TabIndex = 0;
			this.TextAlign = ContentAlignment.MiddleCenter;
			this.TextColor = Color.White;
			this.OutlineWidth = 1;
			this.SecondaryEffect = GlowLabel.EffectKind.Static;
			this.BorderColor = Color.DodgerBlue;
			this.BorderAlpha = 255;
			this.ToggleMode = GlowLabel.ToggleMode2.Off;
			this.UseCompatibleTextRendering = true;
			this.GlowTimer.Interval = this.animationInterval;
			this.UnGlowTimer.Interval = this.animationInterval;
		}

		private System.Timers.Timer GlowTimer
		{

			[DebuggerNonUserCode]
			get
			{
				return this.glowTimer;
			}
			[DebuggerNonUserCode]
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				System.Timers.ElapsedEventHandler handler = new System.Timers.ElapsedEventHandler(this.GlowTimer_Elapsed);
				if (this.glowTimer != null)
				{
					this.glowTimer.Elapsed -= handler;
				}
				this.glowTimer = value;
				if (this.glowTimer != null)
				{
					this.glowTimer.Elapsed += handler;
				}
			}
		}

        internal virtual System.Windows.Forms.Button Button1
        {

            [DebuggerNonUserCode]
            get
            {
                return this.button1;
            }
            [DebuggerNonUserCode]
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this.button1 = value;
            }
        }

		private System.Timers.Timer UnGlowTimer
		{

			[DebuggerNonUserCode]
			get
			{
				return this.unGlowTimer;
			}
			[DebuggerNonUserCode]
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				System.Timers.ElapsedEventHandler handler = new System.Timers.ElapsedEventHandler(this.UnGlowTimer_Elapsed);
				if (this.unGlowTimer != null)
				{
					this.unGlowTimer.Elapsed -= handler;
				}
				this.unGlowTimer = value;
				if (this.unGlowTimer != null)
				{
					this.unGlowTimer.Elapsed += handler;
				}
			}
		}

		public int AnimationInterval
		{

			get
			{
				this.GlowTimer.Interval = this.animationInterval;
				this.UnGlowTimer.Interval = this.animationInterval;
				return this.animationInterval;
			}
			set
			{
				this.animationInterval = value;
				this.GlowTimer.Interval = this.animationInterval;
				this.UnGlowTimer.Interval = this.animationInterval;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public int BorderAlpha
		{

			get
			{
				this.borderPen = new Pen(new SolidBrush(Color.FromArgb(this.borderAlpha, this.borderColor)));
				return this.borderAlpha;
			}
			set
			{
				this.borderAlpha = value;
				this.borderPen = new Pen(new SolidBrush(Color.FromArgb(this.borderAlpha, this.borderColor)));
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public int CornerRadius
		{

			get
			{
				return this.cornerRadius;
			}
			set
			{
				this.cornerRadius = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public GlowLabel.EffectKind PrimaryEffect
		{

			get
			{
				return this.primaryEffect;
			}
			set
			{
				this.primaryEffect = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public GlowLabel.EffectKind SecondaryEffect
		{

			get
			{
				return this.secondaryEffect;
			}
			set
			{
				this.secondaryEffect = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public virtual string PlaceholderText
		{
			get
			{
				this.Invalidate();
				return null;
			}
			set
			{
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public string Caption
		{

			get
			{
				return this.caption;
			}
			set
			{
				this.caption = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public GlowLabel.ToggleMode2 ToggleMode
		{

			get
			{
				return this.toggleMode;
			}
			set
			{
				this.toggleMode = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public bool Checked
		{

			get
			{
				return this.isChecked;
			}
			set
			{
				this.isChecked = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public bool TransparentFill
		{

			get
			{
				return this.transparentFill;
			}
			set
			{
				this.transparentFill = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public int GradientOffset
		{

			get
			{
				return this.gradientOffset;
			}
			set
			{
				this.gradientOffset = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public Color BorderColor
		{

			get
			{
				this.borderPen = new Pen(new SolidBrush(Color.FromArgb(this.borderAlpha, this.borderColor)));
				return this.borderColor;
			}
			set
			{
				this.borderColor = value;
				this.borderPen = new Pen(new SolidBrush(Color.FromArgb(this.borderAlpha, this.borderColor)));
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public bool RoundedFill
		{

			get
			{
				return this.roundedFill;
			}
			set
			{
				this.roundedFill = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public override bool AutoSize
		{

			get
			{
				return base.AutoSize;
			}
			set
			{
				if (this.autoSizeLocked != value & !this.autoSizeLocked)
				{
					base.AutoSize = false;
					this.autoSizeLocked = value;
				}
				else
				{
					base.AutoSize = value;
				}
			}
		}

		public Color TextColor
		{

			get
			{
				return this.textColor;
			}
			set
			{
				this.textColor = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public int OutlineWidth
		{

			get
			{
				return this.outlineWidth;
			}
			set
			{
				this.outlineWidth = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public Color GradientEndColor
		{

			get
			{
				return this.gradientEndColor;
			}
			set
			{
				this.gradientEndColor = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public Color GlowColor
		{

			get
			{
				return this.glowColor;
			}
			set
			{
				this.glowColor = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public LinearGradientMode GradientMode
		{

			get
			{
				return this.gradientMode;
			}
			set
			{
				this.gradientMode = value;
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		public Color ShadowColor
		{

			get
			{
				this.shadowPen = new Pen(new SolidBrush(this.shadowColor));
				return this.shadowColor;
			}
			set
			{
				this.shadowColor = value;
				this.shadowPen = new Pen(new SolidBrush(this.shadowColor));
				if (base.DesignMode)
				{
					this.Invalidate();
				}
			}
		}

		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground(e);
			Graphics graphics = e.Graphics;
			graphics.SmoothingMode = SmoothingMode.AntiAlias;
			graphics.CompositingQuality = CompositingQuality.HighSpeed;
			graphics.InterpolationMode = InterpolationMode.NearestNeighbor;
			graphics.TextRenderingHint = TextRenderingHint.AntiAliasGridFit;
			if (!this.Enabled)
			{
				Pen pen = new Pen(new SolidBrush(Color.FromArgb(50, this.borderPen.Color)));
				this.DrawRoundedRectangle(graphics, pen, 5, 5, checked(this.Width - 10), checked(this.Height - 10), this.cornerRadius, this.roundedFill, false);
				StringFormat stringFormat = new StringFormat();
				stringFormat.Alignment = StringAlignment.Center;
				stringFormat.LineAlignment = StringAlignment.Center;
				Rectangle layoutRectangle = checked(new Rectangle(5, 5, this.Width - 10, this.Height - 10));
				graphics.DrawString(this.caption, this.Font, this.foreBrush, layoutRectangle, stringFormat);
				pen.Dispose();
			}
			else
			{
				if (this.primaryEffect == GlowLabel.EffectKind.Static)
				{
					this.DrawGlow(graphics, false);
				}
				if (this.primaryEffect == GlowLabel.EffectKind.Pulse)
				{
					this.DrawGlow(graphics, true);
				}
				if (this.isPressed)
				{
					if (this.transparentFill)
					{
						this.DrawRoundedRectangle(graphics, this.borderPen, 5, 5, checked(this.Width - 10), checked(this.Height - 10), this.cornerRadius, this.roundedFill, false);
					}
					else
					{
						Pen pressedPen = new Pen(new SolidBrush(Color.FromArgb(150, this.borderPen.Color)));
						this.DrawRoundedRectangle(graphics, pressedPen, 5, 5, checked(this.Width - 10), checked(this.Height - 10), this.cornerRadius, this.roundedFill, false);
						pressedPen.Dispose();
					}
				}
				else
				{
					this.DrawRoundedRectangle(graphics, this.borderPen, 5, 5, checked(this.Width - 10), checked(this.Height - 10), this.cornerRadius, this.roundedFill, this.transparentFill);
				}
				if (this.Checked)
				{
					graphics.FillEllipse(Brushes.White, checked(this.Width - 15), 8, 5, 5);
					if (this.secondaryEffect == GlowLabel.EffectKind.Static)
					{
						this.DrawOutlinedText(this.caption, graphics, this.foreBrush, new SolidBrush(this.textColor), 3);
					}
				}
                switch (this.secondaryEffect)
                {
                    case GlowLabel.EffectKind.Static:
                        this.DrawOutlinedText(this.caption, graphics, this.foreBrush, new SolidBrush(this.textColor), this.glowStep);
                        break;
                    case GlowLabel.EffectKind.Pulse:
                        this.DrawOutlinedText(this.caption, graphics, this.foreBrush, new SolidBrush(this.textColor), this.outlineWidth);
                        break;
                    case GlowLabel.EffectKind.None:
                        {
                            StringFormat textFormat = new StringFormat();
                            textFormat.Alignment = StringAlignment.Center;
                            textFormat.LineAlignment = StringAlignment.Center;
                            Rectangle textRectangle = checked(new Rectangle(5, 5, this.Width - 10, this.Height - 10));
                            graphics.DrawString(this.caption, this.Font, this.foreBrush, textRectangle, textFormat);
                            break;
                        }
                }
                this.DrawRoundedRectangle(graphics, this.shadowPen, 5, 5, checked(this.Width - 10), checked(this.Height - 10), this.cornerRadius, false, false);
			}
		}

		public object DrawGlow(Graphics graphics, bool pulse = false)
		{
			int[] ringAlphas = new int[] { 40, 20, 10, 5, 1 };
			int ringCount = pulse ? ringAlphas.Length : this.glowStep;
			if (ringCount < 1 || ringCount > ringAlphas.Length)
			{
				ringCount = 0;
			}
			for (int ring = 0; ring < ringCount; ring++)
			{
				int inset = 4 - ring;
				Pen ringPen = new Pen(new SolidBrush(Color.FromArgb(checked(ringAlphas[ring] + this.glowAlphaOffset), this.glowColor)), this.glowPenWidth);
				this.DrawRoundedRectangle(graphics, ringPen, inset, inset, checked(this.Width - 2 * inset), checked(this.Height - 2 * inset), this.cornerRadius, this.roundedFill, false);
			}
			return null;
		}

		public object DrawRoundedRectangle(Graphics graphics, Pen pen, int x, int y, int width, int height, int radius, bool fill = false, bool gradient = false)
		{
			GraphicsPath graphicsPath = new GraphicsPath();
			checked
			{
				graphicsPath.AddLine(x + radius, y, x + width - radius, y);
				graphicsPath.AddArc(x + width - radius, y, radius, radius, 270f, 90f);
				graphicsPath.AddLine(x + width, y + radius, x + width, y + height - radius);
				graphicsPath.AddArc(x + width - radius, y + height - radius, radius, radius, 0f, 90f);
				graphicsPath.AddLine(x + width - radius, y + height, x + radius, y + height);
				graphicsPath.AddArc(x, y + height - radius, radius, radius, 90f, 90f);
				graphicsPath.AddLine(x, y + height - radius, x, y + radius);
				graphicsPath.AddArc(x, y, radius, radius, 180f, 90f);
				graphicsPath.CloseFigure();
				graphics.DrawPath(pen, graphicsPath);
				if (fill)
				{
					SolidBrush solidBrush = new SolidBrush(pen.Color);
					graphics.FillPath(solidBrush, graphicsPath);
				}
				if (gradient)
				{
					RectangleF rect = new RectangleF(0f, 0f, this.Width, this.Height + this.gradientOffset);
					LinearGradientBrush brush = new LinearGradientBrush(rect, Color.FromArgb(this.borderAlpha, this.borderColor), Color.FromArgb(this.borderAlpha, this.gradientEndColor), this.gradientMode);
					graphics.FillPath(brush, graphicsPath);
				}
				graphicsPath.Dispose();
				return null;
			}
		}

		public void DrawOutlinedText(string text, Graphics graphics, SolidBrush fillBrush, SolidBrush outlineBrush, int outlineSize = 3)
		{
			StringFormat stringFormat = new StringFormat();
			stringFormat.Alignment = StringAlignment.Center;
			stringFormat.LineAlignment = StringAlignment.Center;
			Rectangle layoutRectangle = checked(new Rectangle(5, 5, this.Width - 10, this.Height - 10));
			GraphicsPath graphicsPath = new GraphicsPath();
            try
            {
                graphicsPath.AddString(text, this.Font.FontFamily, (int)this.Font.Style, this.Font.Size, layoutRectangle, stringFormat);
            }
            catch (Exception)
            {
            }
            checked
            {
                for (int i = 1; i <= outlineSize; i++)
                {
                    Pen pen = new Pen(Color.FromArgb(30, outlineBrush.Color), i);
                    pen.LineJoin = LineJoin.Round;
                    graphics.DrawPath(pen, graphicsPath);
                    pen.Dispose();
                }
                graphics.FillPath(fillBrush, graphicsPath);
                graphicsPath.Dispose();
            }
		}

		private void GlowLabel_EnabledChanged(object sender, EventArgs e)
		{
			this.Invalidate();
		}

		private void GlowLabel_ForeColorChanged(object sender, EventArgs e)
		{
			this.foreBrush = new SolidBrush(this.ForeColor);
			this.Invalidate();
		}

		private void GlowLabel_MouseDown(object sender, MouseEventArgs e)
		{
			if (this.toggleMode == GlowLabel.ToggleMode2.Off)
			{
				if (this.Checked)
				{
					this.Checked = false;
				}
				else
				{
					this.Checked = true;
				}
				this.Invalidate();
			}
			this.isPressed = true;
			this.Invalidate();
		}

		private void GlowLabel_MouseEnter(object sender, EventArgs e)
		{
			if (this.primaryEffect == GlowLabel.EffectKind.Static)
			{
				this.GlowTimer.Start();
				this.UnGlowTimer.Stop();
			}
		}

		private void GlowLabel_MouseLeave(object sender, EventArgs e)
		{
			this.Invalidate();
			this.GlowTimer.Stop();
			this.UnGlowTimer.Start();
		}

		private void GlowLabel_MouseUp(object sender, MouseEventArgs e)
		{
			this.isPressed = false;
			this.Invalidate();
		}

		private void GlowTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			if (this.glowStep == 5)
			{
				NewLateBinding.LateCall(sender, null, ResourceStrings.ReadString(60346), new object[0], null, null, null, true);
				this.Invalidate();
			}
			else
			{
				this.glowStep = checked(this.glowStep + 1);
				this.Invalidate();
			}
		}

		private void UnGlowTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			if (this.glowStep == 0)
			{
				NewLateBinding.LateCall(sender, null, ResourceStrings.ReadString(60346), new object[0], null, null, null, true);
				this.Invalidate();
			}
			else
			{
				this.glowStep = checked(this.glowStep - 1);
				this.Invalidate();
			}
		}

		private void GlowLabel_TextAlignChanged(object sender, EventArgs e)
		{
			this.Invalidate();
		}

		private System.Timers.Timer glowTimer;

		private System.Windows.Forms.Button button1;

		private System.Timers.Timer unGlowTimer;

        private bool roundedFill;
		private int cornerRadius;
		private Color borderColor;
		private int borderAlpha;
		private bool transparentFill;
		private int gradientOffset;
		private Color gradientEndColor;
		private Color shadowColor;
		private LinearGradientMode gradientMode;
		private GlowLabel.EffectKind primaryEffect;
		private GlowLabel.EffectKind secondaryEffect;
		private int animationInterval;
		private Color textColor;
		private int outlineWidth;
		private bool glowEnabled;
		private int glowAlphaOffset;
		private Color glowColor;
		private GlowLabel.ToggleMode2 toggleMode;
		public bool isChecked;
		private int glowPenWidth;
		private bool autoSizeLocked;
		private string caption;
		private Pen borderPen;
		private Pen shadowPen;
		private SolidBrush foreBrush;
		private bool isPressed;
		private int glowStep;
	}
}
