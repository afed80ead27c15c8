// Stand-in for Infragistics.Win AppearanceData / AppearancePropFlags: the resolved look of a UI element.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Infragistics.Win
{
	/// <summary>Stand-in: which appearance properties a caller still needs resolved.</summary>
	[System.Flags]
	public enum AppearancePropFlags : long
	{
		BackColor = 1, BackColor2 = 2, BackGradientStyle = 4, ForeColor = 8, BorderColor = 16,
		Image = 32, ImageHAlign = 64, ImageVAlign = 128, TextHAlign = 256, TextVAlign = 512,
		FontName = 1024, FontSize = 2048, FontBold = 4096, FontItalic = 8192, FontUnderline = 16384,
		FontData = FontName | FontSize | FontBold | FontItalic | FontUnderline,
		AllRender = 0x7FFF
	}

	/// <summary>Stand-in: resolved appearance values of a UI element.</summary>
	public struct AppearanceData
	{
		public Color BackColor;
		public Color BackColor2;
		public Color ForeColor;
		public Color BorderColor;
		public GradientStyle BackGradientStyle;
		public object Image;
		public HAlign ImageHAlign;
		public VAlign ImageVAlign;
		public HAlign TextHAlign;
		public VAlign TextVAlign;
		public string FontName;
		public float FontSize;
		public DefaultableBoolean FontBold;

		public bool HasFontData { get { return !string.IsNullOrEmpty(this.FontName) || this.FontSize > 0 || this.FontBold == DefaultableBoolean.True; } }

		/// <summary>A font made from the base font and the font data set here.</summary>
		public Font CreateFont(Font baseFont)
		{
			if (!this.HasFontData)
				return null;
			return new Font(string.IsNullOrEmpty(this.FontName) ? baseFont.FontFamily.Name : this.FontName,
				this.FontSize > 0 ? this.FontSize : baseFont.Size,
				this.FontBold == DefaultableBoolean.True ? FontStyle.Bold : baseFont.Style);
		}

		/// <summary>The Image as an Image: an Image itself, or an index or key into the image list.</summary>
		public Image GetImage(ImageList imageList)
		{
			if (this.Image is Image)
				return (Image)this.Image;
			if (imageList == null || this.Image == null)
				return null;
			if (this.Image is int)
				return (int)this.Image >= 0 && (int)this.Image < imageList.Images.Count ? imageList.Images[(int)this.Image] : null;
			string key = this.Image as string;
			return key != null && imageList.Images.ContainsKey(key) ? imageList.Images[key] : null;
		}
	}

	/// <summary>Stand-in: drawing context of one UI element.</summary>
	public struct UIElementDrawParams
	{
		private readonly Graphics graphics;
		private readonly UIElement element;
		private readonly Rectangle invalidRect;
		public AppearanceData AppearanceData;

		public UIElementDrawParams(Graphics graphics, UIElement element, AppearanceData appearance, Rectangle invalidRect)
		{
			this.graphics = graphics;
			this.element = element;
			this.AppearanceData = appearance;
			this.invalidRect = invalidRect;
		}

		public Graphics Graphics { get { return this.graphics; } }
		public UIElement Element { get { return this.element; } }
		public Rectangle InvalidRect { get { return this.invalidRect; } }

		public void DrawBackColor(Rectangle rect)
		{
			if (this.AppearanceData.BackColor.IsEmpty || rect.Width <= 0 || rect.Height <= 0)
				return;
			Color back2 = this.AppearanceData.BackColor2;
			if (back2.IsEmpty || this.AppearanceData.BackGradientStyle == GradientStyle.None || this.AppearanceData.BackGradientStyle == GradientStyle.Default)
				using (Brush b = new SolidBrush(this.AppearanceData.BackColor))
					this.graphics.FillRectangle(b, rect);
			else
				using (Brush b = new LinearGradientBrush(rect, this.AppearanceData.BackColor, back2,
					this.AppearanceData.BackGradientStyle == GradientStyle.Horizontal ? LinearGradientMode.Horizontal : LinearGradientMode.Vertical))
					this.graphics.FillRectangle(b, rect);
		}

		public void DrawBorders(UIElementBorderStyle style, Rectangle rect)
		{
			if (style == UIElementBorderStyle.None || style == UIElementBorderStyle.Default || rect.Width <= 0 || rect.Height <= 0)
				return;
			Color c = this.AppearanceData.BorderColor.IsEmpty ? SystemColors.ControlDark : this.AppearanceData.BorderColor;
			using (Pen p = new Pen(c))
				this.graphics.DrawRectangle(p, rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
		}

		public void DrawFocusRectangle(Rectangle rect)
		{
			ControlPaint.DrawFocusRectangle(this.graphics, rect);
		}
	}

	/// <summary>Stand-in: how alpha values are applied when drawing.</summary>
	public enum AlphaBlendMode { Standard = 0, Optimized = 1, Disabled = 2 }

	/// <summary>Stand-in: phases of element drawing a draw filter can take over.</summary>
	[System.Flags]
	public enum DrawPhase
	{
		None = 0, BeforeDrawElement = 1, BeforeDrawBackColor = 2, AfterDrawBackColor = 4, BeforeDrawImageBackground = 8,
		AfterDrawImageBackground = 16, BeforeDrawBorders = 32, AfterDrawBorders = 64, BeforeDrawForeground = 128,
		AfterDrawForeground = 256, BeforeDrawFocus = 512, AfterDrawFocus = 1024, AfterDrawElement = 2048
	}

	/// <summary>Stand-in: an object that takes over phases of the drawing of a control's elements.</summary>
	public interface IUIElementDrawFilter
	{
		DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
		bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
	}
}

namespace Infragistics.Win
{
	/// <summary>Stand-in: merging an Appearance into resolved appearance data.</summary>
	public static class AppearanceMerging
	{
		/// <summary>Copies the properties set on the appearance that are still requested, and clears their flags.</summary>
		public static void MergeData(this Appearance app, ref AppearanceData data, ref AppearancePropFlags requested)
		{
			if (app == null)
				return;
			// This stub merges only these eight properties, so requested image alignment and font
			// flags stay set and their data is left as it was; Infragistics merges those
			// properties as well.
			if ((requested & AppearancePropFlags.BackColor) != 0 && !app.BackColor.IsEmpty) { data.BackColor = app.BackColor; requested &= ~AppearancePropFlags.BackColor; }
			if ((requested & AppearancePropFlags.BackColor2) != 0 && !app.BackColor2.IsEmpty) { data.BackColor2 = app.BackColor2; requested &= ~AppearancePropFlags.BackColor2; }
			if ((requested & AppearancePropFlags.BackGradientStyle) != 0 && app.BackGradientStyle != GradientStyle.Default) { data.BackGradientStyle = app.BackGradientStyle; requested &= ~AppearancePropFlags.BackGradientStyle; }
			if ((requested & AppearancePropFlags.ForeColor) != 0 && !app.ForeColor.IsEmpty) { data.ForeColor = app.ForeColor; requested &= ~AppearancePropFlags.ForeColor; }
			if ((requested & AppearancePropFlags.BorderColor) != 0 && !app.BorderColor.IsEmpty) { data.BorderColor = app.BorderColor; requested &= ~AppearancePropFlags.BorderColor; }
			if ((requested & AppearancePropFlags.Image) != 0 && app.Image != null) { data.Image = app.Image; requested &= ~AppearancePropFlags.Image; }
			if ((requested & AppearancePropFlags.TextHAlign) != 0 && app.TextHAlign != HAlign.Default) { data.TextHAlign = app.TextHAlign; requested &= ~AppearancePropFlags.TextHAlign; }
			if ((requested & AppearancePropFlags.TextVAlign) != 0 && app.TextVAlign != VAlign.Default) { data.TextVAlign = app.TextVAlign; requested &= ~AppearancePropFlags.TextVAlign; }
		}
	}
}
