// Stand-in for the common Infragistics.Win element classes (button, scroll button, image, text,
// embeddable) and the tooltip contract, declared from what the UltraWinExplorerBar/UltraWinEditors pieces use.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
	public enum UIElementButtonState { Normal = 0, Hot = 1, Pressed = 2, PressedHot = 3, Disabled = 4, StateButtonDown = 8 }

	public enum UIElementButtonStyle { Default = 0, Flat, Button, PopupBorderless, Borderless, Button3D, ButtonSoft, Office2000ToolbarButton, WindowsXPCommandButton }

	/// <summary>Stand-in: an element that is pressed and clicked like a button.</summary>
	public class ButtonUIElement : UIElement
	{
		private bool isMouseOver;
		protected bool leftButtonDown;

		public ButtonUIElement(UIElement parent) : base(parent) { }

		public string Text { get; set; }
		public virtual UIElementButtonStyle ButtonStyle { get { return UIElementButtonStyle.Button; } }
		public virtual UIElementButtonState ButtonState { get; set; }
		public virtual bool IsElementDrawn { get { return true; } }
		protected virtual bool IsButtonStyleMouseActive { get { return false; } }
		public bool IsMouseOver { get { return this.isMouseOver; } }
		public bool IsMouseDownAndOver { get { return this.isMouseOver && this.leftButtonDown; } }
		public override UIElementBorderStyle BorderStyle { get { return UIElementBorderStyle.Raised; } }

		protected override void OnMouseEnter() { this.isMouseOver = true; }
		protected override void OnMouseLeave() { this.isMouseOver = false; }
		protected override bool OnMouseDown(MouseEventArgs e, bool adjustableArea, ref UIElement captureMouseForElement)
		{
			this.leftButtonDown = e.Button == MouseButtons.Left;
			captureMouseForElement = this;
			return true;
		}
		protected override bool OnMouseUp(MouseEventArgs e) { this.leftButtonDown = false; return false; }

		protected override void PositionChildElements()
		{
			this.ChildElements.Clear();
			if (!string.IsNullOrEmpty(this.Text))
			{
				TextUIElement text = new TextUIElement(this, this.Text);
				text.Rect = this.RectInsideBorders;
				this.ChildElements.Add(text);
			}
		}
	}

	/// <summary>Stand-in: an up/down (or left/right) scroll arrow button.</summary>
	public class ScrollButtonUIElement : ButtonUIElement
	{
		public ScrollButtonUIElement(UIElement parent, ScrollButton scrollButton) : base(parent) { this.ScrollButtonType = scrollButton; }

		public ScrollButton ScrollButtonType { get; set; }

		protected override void DrawForeground(ref UIElementDrawParams drawParams)
		{
			ControlPaint.DrawScrollButton(drawParams.Graphics, this.Rect, this.ScrollButtonType, this.Enabled ? System.Windows.Forms.ButtonState.Flat : System.Windows.Forms.ButtonState.Inactive | System.Windows.Forms.ButtonState.Flat);
		}
	}

	/// <summary>Stand-in: an element that draws an image.</summary>
	public class ImageUIElement : UIElement
	{
		public ImageUIElement(UIElement parent, Image image) : base(parent) { this.Image = image; }

		public Image Image { get; set; }
		public bool Scaled { get; set; }
		public bool Shadowed { get; set; }
		public bool ReserveShadowSpace { get; set; }
		public System.Drawing.Imaging.ColorMap[] ColorMaps { get; set; }
		public Rectangle ImageRect { get { return this.Image == null ? Rectangle.Empty : new Rectangle(this.Rect.Location, this.Image.Size); } }

		protected override void DrawBackColor(ref UIElementDrawParams drawParams) { }
		/// <summary>
		/// Shadowed, ReserveShadowSpace and ColorMaps are stored but never used when this stub
		/// draws; Infragistics draws a shadow and remaps colours when they are set.
		/// </summary>
		protected override void DrawForeground(ref UIElementDrawParams drawParams)
		{
			if (this.Image == null)
				return;
			if (this.Scaled)
				drawParams.Graphics.DrawImage(this.Image, this.Rect);
			else
				drawParams.Graphics.DrawImage(this.Image, this.Rect.Location);
		}
	}

	/// <summary>Stand-in: an element that draws a line of text.</summary>
	public class TextUIElement : UIElement
	{
		public TextUIElement(UIElement parent, string text) : base(parent) { this.Text = text; }

		public string Text { get; set; }
		protected virtual bool DrawsBackColor { get { return false; } }

		protected override void DrawBackColor(ref UIElementDrawParams drawParams)
		{
			if (this.DrawsBackColor)
				base.DrawBackColor(ref drawParams);
		}

		/// <summary>
		/// This stub always draws the text left aligned and vertically centred in the control's
		/// font, ignoring the text alignment and font data of the appearance, which Infragistics
		/// applies.
		/// </summary>
		protected override void DrawForeground(ref UIElementDrawParams drawParams)
		{
			Control c = this.Control;
			Color fore = drawParams.AppearanceData.ForeColor.IsEmpty ? SystemColors.ControlText : drawParams.AppearanceData.ForeColor;
			TextRenderer.DrawText(drawParams.Graphics, this.Text, c == null ? SystemFonts.DefaultFont : c.Font, this.RectInsideBorders, fore,
				TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
		}
	}

	/// <summary>Stand-in: the element an embeddable editor shows its value in.</summary>
	public class EmbeddableUIElementBase : UIElement
	{
		public EmbeddableUIElementBase(UIElement parent, EmbeddableEditorOwnerBase owner, EmbeddableEditorBase editor, object ownerContext) : base(parent)
		{
			this.Owner = owner;
			this.Editor = editor;
			this.OwnerContext = ownerContext;
		}

		public EmbeddableEditorOwnerBase Owner { get; private set; }
		public EmbeddableEditorBase Editor { get; private set; }
		public object OwnerContext { get; set; }
		public virtual bool IsDataFullyVisible { get { return true; } }

		protected override void InitAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			if (this.Owner != null)
				this.Owner.ResolveAppearance(this.OwnerContext, ref appearance, ref requestedProps, EmbeddableEditorArea.Text, false, null);
		}

		protected override void DrawBackColor(ref UIElementDrawParams drawParams) { }

		protected override void DrawForeground(ref UIElementDrawParams drawParams)
		{
			object value = this.Owner == null ? null : this.Owner.GetValue(this.OwnerContext);
			Control c = this.Control;
			TextRenderer.DrawText(drawParams.Graphics, value == null ? "" : value.ToString(), c == null ? SystemFonts.DefaultFont : c.Font, this.RectInsideBorders,
				drawParams.AppearanceData.ForeColor.IsEmpty ? SystemColors.ControlText : drawParams.AppearanceData.ForeColor,
				TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
		}
	}

	/// <summary>Stand-in: what a tooltip shows.</summary>
	public struct ToolTipInfo
	{
		public string ToolTipText;
		public Point Location;
		public int MaxWidth;
	}

	/// <summary>Stand-in: an element that supplies its own tooltip.</summary>
	public interface IToolTipItem
	{
		ToolTipInfo GetToolTipInfo(Point mousePosition, UIElement element, UIElement previousToolTipElement, ToolTipInfo toolTipInfo);
	}
}
