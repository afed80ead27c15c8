// Stand-in (rest of Infragistics.Win.UltraWinEditors): the editor control bases the project's
// UltraColorPicker, UltraCurrencyEditor and owner classes derive from or call, with the check editor.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinEditors
{
	/// <summary>Properties whose change an editor control reports.</summary>
	public enum PropertyID { Value = 0, MinValue, MaxValue, ValueObject, Text, Appearance }

	/// <summary>Stand-in: the control element of a combo-like editor.</summary>
	public class UltraComboEditorUIElement : ControlUIElementBase
	{
		public UltraComboEditorUIElement(Control control) : base(control) { }
		public bool IsMouseOverElement { get { return this.Control.ClientRectangle.Contains(this.Control.PointToClient(Control.MousePosition)); } }
	}

	/// <summary>Stand-in: the control element of a numeric editor.</summary>
	public class UltraNumericEditorUIElement : ControlUIElementBase
	{
		public UltraNumericEditorUIElement(Control control) : base(control) { }
		public bool IsMouseOverElement { get { return this.Control.ClientRectangle.Contains(this.Control.PointToClient(Control.MousePosition)); } }
	}

	/// <summary>Stand-in: what the editor controls share: appearance, border and button styles, value events.</summary>
	public abstract class EditorControlBase : UltraControlBase
	{
		private ControlUIElementBase controlUIElement;

		public event EventHandler ValueChanged;

		/// <summary>
		/// Appearance and ButtonAppearance start null here, and nothing in this stub creates them.
		/// The library's editor controls create an appearance object the first time the property is
		/// read.
		/// </summary>
		public Appearance Appearance { get; set; }
		public Appearance ButtonAppearance { get; set; }
		public UIElementBorderStyle BorderStyle { get; set; }
		public UIElementButtonStyle ButtonStyle { get; set; }
		public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
		public bool AlwaysInEditMode { get; set; }
		public bool ReadOnly { get; set; }
		public Color ImageTransparentColor { get; set; } = Color.Transparent;
		public ImageList ImageList { get; set; }

		internal UIElementBorderStyle BorderStyleResolved { get { return this.BorderStyle == UIElementBorderStyle.Default ? UIElementBorderStyle.Solid : this.BorderStyle; } }
		internal UIElementButtonStyle ButtonStyleResolved { get { return this.ButtonStyle == UIElementButtonStyle.Default ? UIElementButtonStyle.Button : this.ButtonStyle; } }

		protected ControlUIElementBase ControlUIElement { get { return this.controlUIElement ?? (this.controlUIElement = this.CreateControlUIElement()); } }
		internal UIElement GetControlUIElement() { return this.ControlUIElement; }
		protected virtual ControlUIElementBase CreateControlUIElement() { return new UltraComboEditorUIElement(this); }

		internal void ResolveAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			this.Appearance.MergeData(ref appearance, ref requestedProps);
			if ((requestedProps & AppearancePropFlags.BackColor) != 0) { appearance.BackColor = this.BackColor; requestedProps &= ~AppearancePropFlags.BackColor; }
			if ((requestedProps & AppearancePropFlags.ForeColor) != 0) { appearance.ForeColor = this.ForeColor; requestedProps &= ~AppearancePropFlags.ForeColor; }
		}

		internal void ResolveButtonAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			this.ButtonAppearance.MergeData(ref appearance, ref requestedProps);
			if ((requestedProps & AppearancePropFlags.BackColor) != 0) { appearance.BackColor = SystemColors.Control; requestedProps &= ~AppearancePropFlags.BackColor; }
		}

		protected void FireValueChanged(EventArgs e)
		{
			if (this.ValueChanged != null)
				this.ValueChanged(this, e);
		}

		public static Form GetParentForm(Control control) { return control == null ? null : control.FindForm(); }

		protected override void OnPaint(PaintEventArgs e) { this.ControlUIElement.Draw(e.Graphics, e.ClipRectangle); }
	}

	/// <summary>Stand-in: a text editor control whose value is edited by an EditorWithText.</summary>
	public abstract class TextEditorControlBase : EditorControlBase
	{
		internal bool isInGetValue;
		private EditorWithText controlEditor;
		private EmbeddableEditorOwnerBase owner;

		public bool Nullable { get; set; } = true;
		public string NullText { get; set; } = "";
		public int MaxLength { get; set; }
		public bool IsMultiline { get; set; }
		public CharacterCasing CharacterCasing { get; set; }
		public bool Modified { get; set; }

		protected abstract EditorWithText CreateEditorWithText();
		protected abstract EditorWithText CreateEditorWithText(EmbeddableEditorOwnerBase owner);
		protected abstract EmbeddableEditorOwnerBase CreateOwner();

		internal EmbeddableEditorOwnerBase Owner { get { return this.owner ?? (this.owner = this.CreateOwner()); } }
		/// <summary>The owner reads ControlEditor while it is built, so the editor is made first and given its owner after.</summary>
		internal EditorWithText ControlEditor
		{
			get
			{
				if (this.controlEditor == null)
				{
					this.controlEditor = this.CreateEditorWithText();
					this.controlEditor.DefaultOwner = this.Owner;
				}
				return this.controlEditor;
			}
		}
		protected EmbeddableEditorBase ProvidedEditor { get { return this.ControlEditor; } }
		public virtual EmbeddableEditorBase Editor { get { return this.ControlEditor; } }
		public bool IsInEditMode { get { return this.ControlEditor.IsInEditMode; } }

		protected void SetText(string text) { base.Text = text; }
		internal bool InternalIsInputKey(Keys keyData) { return this.IsInputKey(keyData); }
		internal virtual bool InternalSetValue(object newVal) { return false; }
		internal virtual bool InternalGetValue(out object val) { val = null; return false; }
		protected virtual void OnValueChanged(object sender, EventArgs args) { this.FireValueChanged(args); }
		protected virtual void OnAfterEnterEditMode(object sender, EventArgs args) { }
	}

	/// <summary>Stand-in: a text editor control with a drop-down.</summary>
	public abstract class EditorWithTextDropDownControlBase : TextEditorControlBase
	{
		public virtual event EventHandler SelectionChangeCommitted;
		public virtual event EventHandler SelectionChanged;
		public virtual DropDownStyle DropDownStyle { get; set; } = DropDownStyle.DropDown;

		protected void OnSelectionChanged(EventArgs e)
		{
			if (this.SelectionChanged != null)
				this.SelectionChanged(this, e);
			if (this.SelectionChangeCommitted != null)
				this.SelectionChangeCommitted(this, e);
		}
	}

	/// <summary>Stand-in: a numeric editor control whose value is edited through a mask.</summary>
	public abstract class UltraNumericEditorBase : EditorControlBase
	{
		private EditorWithMask editorWithMask;
		protected object editorValue = 0m;
		protected bool isProcessingEditorValueChanged;
		protected NumericEditorOwnerBase embeddableOwner;
		protected UIElement mainElement { get { return this.ControlUIElement; } }

		protected internal abstract NumericEditorOwnerBase Owner { get; }
		protected internal abstract object InternalValue { get; set; }
		protected internal abstract object InternalMinValue { get; }
		protected internal abstract object InternalMaxValue { get; }
		protected internal abstract void CreateEmbeddableEditorOwner();

		public char PromptChar { get; set; } = '_';
		public string MaskInput { get; set; } = "";
		public MaskMode MaskDataMode { get; set; }
		public MaskMode MaskDisplayMode { get; set; }
		public MaskMode MaskClipMode { get; set; }
		public string FormatString { get; set; } = "";
		public IFormatProvider FormatProvider { get; set; } = System.Globalization.CultureInfo.CurrentCulture;

		internal EditorWithMask EditorWithMask { get { return this.editorWithMask ?? (this.editorWithMask = new EditorWithMask()); } }
		public EmbeddableEditorBase Editor { get { return this.EditorWithMask; } }
		public UIElement UIElement { get { return this.ControlUIElement; } }
		protected override ControlUIElementBase CreateControlUIElement() { return new UltraNumericEditorUIElement(this); }

		protected virtual void OnValueChanged(object sender, EventArgs args) { this.FireValueChanged(args); }

		/// <summary>Whether a value lies between InternalMinValue and InternalMaxValue.</summary>
		protected bool IsValueWithinMinMaxRange(object value)
		{
			IComparable v = value as IComparable;
			if (v == null)
				return true;
			return (this.InternalMinValue == null || v.CompareTo(this.InternalMinValue) >= 0) && (this.InternalMaxValue == null || v.CompareTo(this.InternalMaxValue) <= 0);
		}

		protected void NotifyPropChange(PropertyID id)
		{
			if (id == PropertyID.Value || id == PropertyID.ValueObject)
				this.OnValueChanged(this, EventArgs.Empty);
			this.Invalidate();
		}
	}

	/// <summary>Stand-in: a check box editor control.</summary>
	public class UltraCheckEditor : EditorControlBase
	{
		private EmbeddableEditorBase checkEditor;

		/// <summary>
		/// Setting CheckState here only stores the value; it neither raises an event nor repaints.
		/// The library's UltraCheckEditor raises CheckStateChanged when the state changes.
		/// </summary>
		public CheckState CheckState { get; set; }
		public bool UseMnemonics { get; set; } = true;
		public Appearance HotTrackingAppearance { get; set; }
		internal bool IsEnteringEditMode { get { return this.CheckEditor.IsEnteringEditMode; } }
		internal EmbeddableEditorBase CheckEditor { get { return this.checkEditor ?? (this.checkEditor = new EditorWithText(new CheckControlOwnerInfo(this))); } }
		public EmbeddableEditorBase Editor { get { return this.CheckEditor; } }
	}
}

namespace Infragistics.Win.UltraWinEditors.Design
{
	/// <summary>Stand-in: the designer of the numeric editors.</summary>
	public class UltraNumericEditorDesigner : UltraControlDesigner { }
}

namespace Infragistics.Win.UltraWinMaskedEdit
{
	// The project's piece imports this namespace; nothing of it is used here.
	internal static class NamespaceAnchor { }
}
