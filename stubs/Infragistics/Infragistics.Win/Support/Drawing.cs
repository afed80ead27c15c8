// Stand-in for Infragistics.Win drawing/theme helpers (XPThemes, DrawUtility, Utilities) used by the
// UltraWinExplorerBar/UltraWinEditors pieces. Themes are reported as unavailable; drawing goes through GDI+.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace Infragistics.Win
{
	/// <summary>Stand-in: visual-style (theme) drawing; no themes are available under the stand-in.</summary>
	public static class XPThemes
	{
		public static bool ThemesSupported { get { return false; } }
		public static bool IsThemeActive { get { return false; } }
		public static bool AppControlsThemeThemed { get { return false; } }
		public static readonly ThemedEdit Edit = new ThemedEdit();
		public static readonly ThemedExplorer Explorer = new ThemedExplorer();
	}

	/// <summary>Stand-in: themed edit-box drawing (never drawn: themes are off).</summary>
	public class ThemedEdit
	{
		public enum EditState { Normal = 1, Hot, Selected, Disabled, Focused, ReadOnly }
		public bool DrawEditArea(EditState state, ref UIElementDrawParams drawParams, Rectangle rect, Rectangle invalidRect) { return false; }
	}

	/// <summary>Stand-in: themed explorer-bar drawing (never drawn: themes are off).</summary>
	public class ThemedExplorer
	{
		public enum BackgroundType { GroupHeader = 1, GroupBackground, ItemBackground }
		public bool DrawBackground(BackgroundType type, ref UIElementDrawParams drawParams, Rectangle rect, Rectangle invalidRect) { return false; }
	}

	/// <summary>Stand-in: drawing helpers.</summary>
	public static class DrawUtility
	{
		public static Graphics GetCachedGraphics(Control control)
		{
			return control != null && control.IsHandleCreated ? control.CreateGraphics() : Graphics.FromImage(new Bitmap(1, 1));
		}

		public static void ReleaseCachedGraphics(Graphics graphics) { graphics.Dispose(); }

		/// <summary>Draws part of an image with an alpha level (0-255).</summary>
		public static void DrawImage(Graphics g, Image image, short alpha, Rectangle destRect, Rectangle srcRect, Rectangle clipRect, ImageAttributes attributes, bool disabled)
		{
			using (ImageAttributes ia = new ImageAttributes())
			{
				ColorMatrix m = new ColorMatrix();
				m.Matrix33 = Math.Max((short)0, Math.Min((short)255, alpha)) / 255f;
				ia.SetColorMatrix(m);
				g.DrawImage(image, destRect, srcRect.X, srcRect.Y, srcRect.Width, srcRect.Height, GraphicsUnit.Pixel, ia);
			}
		}
	}

	/// <summary>Stand-in: general helpers.</summary>
	public static class Utilities
	{
		public static Pen CreatePen(Color color) { return new Pen(color); }
		public static Timer CreateTimer() { return new Timer(); }

		public static InheritanceAttribute GetInheritanceAttribute(IComponent component)
		{
			return component == null ? null : TypeDescriptor.GetAttributes(component)[typeof(InheritanceAttribute)] as InheritanceAttribute;
		}

		public static bool IsControlOnActiveForm(Control control)
		{
			Form form = control == null ? null : control.FindForm();
			return form != null && (form == Form.ActiveForm || (form.MdiParent != null && form.MdiParent.ActiveMdiChild == form));
		}
	}

	/// <summary>Stand-in: a component that supplies an image list to images given by index or key.</summary>
	public interface IImageListProvider
	{
		ImageList ImageList { get; }
	}

	/// <summary>Stand-in: a control that keeps a selection (the single-selection strategy works on it).</summary>
	public interface ISelectionManager { }

	/// <summary>Stand-in: the single-selection strategy of a control (selection is not used by the callers).</summary>
	public class SelectionStrategySingle
	{
		public SelectionStrategySingle(ISelectionManager manager) { }
	}
}

namespace Infragistics.Win.IGControls
{
	/// <summary>Stand-in: the context menu class of the Infragistics controls.</summary>
	public class IGContextMenu : ContextMenu { }

	/// <summary>Stand-in: a menu item of an IGContextMenu.</summary>
	public class IGMenuItem : MenuItem
	{
		public IGMenuItem(string text) : base(text) { }
		public IGMenuItem(string text, EventHandler onClick) : base(text, onClick) { }
	}
}

namespace Infragistics.Win.UltraWinScrollBar
{
	/// <summary>Stand-in: the state of a scroll bar drawn by an element.</summary>
	public class ScrollBarInfo
	{
		public int Value { get; set; }
	}
}

namespace Infragistics.Win.UIElementDrag
{
	internal static class NamespaceAnchor { }
}
