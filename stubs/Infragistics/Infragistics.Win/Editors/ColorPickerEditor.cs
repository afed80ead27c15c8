// Stand-in for the Infragistics.Win colour-picker editor and mask/colour elements the UltraWinEditors piece names.
using System;
using System.Drawing;

namespace Infragistics.Win
{
	/// <summary>Stand-in: a user-defined colour of the colour picker's palette.</summary>
	public class CustomColor
	{
		public CustomColor() { }
		public CustomColor(Color color) { this.Color = color; }
		public Color Color { get; set; }
	}

	/// <summary>Stand-in: a text editor whose value is a Color.</summary>
	public class ColorPickerEditor : EditorWithText
	{
		private Color color, defaultColor = SystemColors.Control;

		public ColorPickerEditor() { }
		public ColorPickerEditor(EmbeddableEditorOwnerBase owner) : base(owner) { }

		public bool AllowEmpty { get; set; } = true;
		public CustomColor[] CustomColors { get; set; } = new CustomColor[0];
		public Color DefaultColor { get { return this.defaultColor; } set { this.defaultColor = value; } }
		public Color Color
		{
			get { return this.color.IsEmpty && !this.AllowEmpty ? this.defaultColor : this.color; }
			set { this.color = value; this.Value = value; }
		}

		public bool ShouldSerializeColor() { return this.color != this.defaultColor; }
		public bool ShouldSerializeDefaultColor() { return this.defaultColor != SystemColors.Control; }
		public void ResetColor() { this.Color = this.defaultColor; }
		public void ResetDefaultColor() { this.defaultColor = SystemColors.Control; }

		/// <summary>A colour from its name, "#RRGGBB" or "R, G, B" text; empty text gives Empty or the default.</summary>
		public static Color ColorFromString(string text, Color defaultColor, bool allowEmpty)
		{
			if (string.IsNullOrEmpty(text) || text.Trim().Length == 0)
				return allowEmpty ? Color.Empty : defaultColor;
			string[] parts = text.Split(',');
			try
			{
				if (parts.Length == 3)
					return Color.FromArgb(int.Parse(parts[0].Trim()), int.Parse(parts[1].Trim()), int.Parse(parts[2].Trim()));
				return ColorTranslator.FromHtml(text.Trim());
			}
			catch (Exception)
			{
				return allowEmpty ? Color.Empty : defaultColor;
			}
		}
	}

	/// <summary>Stand-in: the element a colour-picker editor shows its colour in.</summary>
	public class EmbeddableColorPickerUIElement : EmbeddableUIElementBase
	{
		public EmbeddableColorPickerUIElement(UIElement parent, EmbeddableEditorOwnerBase owner, EmbeddableEditorBase editor, object ownerContext) : base(parent, owner, editor, ownerContext) { }

		/// <summary>The name shown for a colour: its known name, else "R, G, B".</summary>
		public static string GetColorName(Color color)
		{
			if (color.IsEmpty)
				return "";
			if (color.IsNamedColor || color.IsKnownColor)
				return color.Name;
			return color.R + ", " + color.G + ", " + color.B;
		}
	}

	/// <summary>Stand-in: the element a masked editor shows its text in.</summary>
	public class EditorWithMaskEmbeddableUIElement : EmbeddableUIElementBase
	{
		public EditorWithMaskEmbeddableUIElement(UIElement parent, EmbeddableEditorOwnerBase owner, EmbeddableEditorBase editor, object ownerContext) : base(parent, owner, editor, ownerContext) { }
	}
}

namespace Infragistics.Shared
{
	/// <summary>Stand-in: the design-time "About" property editor (no dialog in the stand-in).</summary>
	public class AboutDialogEditor : System.Drawing.Design.UITypeEditor { }
}
