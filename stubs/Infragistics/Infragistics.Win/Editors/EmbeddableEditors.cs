// Stand-in for the Infragistics.Win embeddable-editor layer (owner and editor bases, text and mask
// editors), declared from what the UltraWinEditors/UltraWinExplorerBar pieces use.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.EmbeddableEditors
{
	internal static class NamespaceAnchor { }
}

namespace Infragistics.Win
{
	public enum EmbeddableEditorArea { Default = 0, Text, Button, DropDown, Image, CheckBox, ControlArea, EditArea, EditButtonArea }
	public enum EmbeddableElementDisplayStyle { Default = 0, Standard, Office2000, OfficeXP, Office2003, VisualStudio2005, WindowsVista }
	public enum MaskMode { Raw = 0, IncludeLiterals, IncludePromptChars, IncludeBoth, IncludeLiteralsWithPadding }
	public enum DropDownStyle { Default = 0, DropDown, DropDownList }

	/// <summary>Stand-in: the object that hosts an editor and answers its questions about a value.</summary>
	public abstract class EmbeddableEditorOwnerBase
	{
		public virtual bool DesignMode { get { return false; } }
		public abstract object GetValue(object ownerContext);
		public virtual Control GetControl(object ownerContext) { return null; }
		public virtual Type GetDataType(object ownerContext) { return typeof(object); }
		public virtual void GetFormatInfo(object ownerContext, out string format, out IFormatProvider provider) { format = null; provider = null; }
		public virtual bool IsEnabled(object ownerContext) { return true; }
		public virtual bool IsNullable(object ownerContext) { return true; }
		public virtual bool IsReadOnly(object ownerContext) { return false; }
		public virtual bool IsMultiLine(object ownerContext) { return false; }
		public virtual bool WrapText(object ownerContext) { return false; }
		public virtual bool ShouldDrawFocus(object ownerContext) { return false; }
		public virtual bool ShowHotkeyPrefix(object ownerContext) { return false; }
		public virtual object GetMaxValue(object ownerContext) { return null; }
		public virtual object GetMinValue(object ownerContext) { return null; }
		public virtual bool GetMaxLength(object ownerContext, out int maxLength) { maxLength = 0; return false; }
		public virtual bool GetNullText(object ownerContext, out string nullText) { nullText = null; return false; }
		public virtual bool GetPasswordChar(object ownerContext, out char passwordChar) { passwordChar = '\0'; return false; }
		public virtual bool GetPromptChar(object ownerContext, out char promptChar) { promptChar = '_'; return false; }
		public virtual CharacterCasing GetCharacterCasing(object ownerContext) { return CharacterCasing.Normal; }
		public virtual bool GetBorderStyle(object ownerContext, out UIElementBorderStyle borderStyle) { borderStyle = UIElementBorderStyle.Default; return false; }
		public virtual bool GetButtonStyle(object ownerContext, out UIElementButtonStyle buttonStyle) { buttonStyle = UIElementButtonStyle.Default; return false; }
		public virtual EmbeddableElementDisplayStyle GetDisplayStyle(object ownerContext) { return EmbeddableElementDisplayStyle.Standard; }
		public virtual DefaultableBoolean DrawAsActive(object ownerContext) { return DefaultableBoolean.Default; }
		public virtual ImageList GetImageList(object ownerContext) { return null; }
		public virtual Color GetImageTransparentColor(object ownerContext) { return Color.Empty; }
		public virtual ContextMenu GetContextMenu(object ownerContext) { return null; }
		public virtual EmbeddableEditorBase GetEditor(object ownerContext) { return null; }
		public virtual bool GetMaskInfo(object ownerContext, out string mask, out MaskMode dataMode, out MaskMode displayMode, out MaskMode clipMode)
		{
			mask = null; dataMode = displayMode = clipMode = MaskMode.Raw; return false;
		}
		public virtual bool ResolveAppearance(object ownerContext, ref AppearanceData appearance, ref AppearancePropFlags requestedProps, EmbeddableEditorArea area, bool hotTracking, string customArea) { return false; }
		public virtual bool IsKeyMapped(Keys keyData, EmbeddableUIElementBase element) { return false; }
		public virtual void OnEnterEditor(EmbeddableEditorBase editor) { }
		public virtual void OnLeaveEditor(EmbeddableEditorBase editor) { }
	}

	/// <summary>Stand-in: an editor that shows and edits an owner's value.</summary>
	public abstract class EmbeddableEditorBase
	{
		private object value;

		protected EmbeddableEditorBase() { }
		protected EmbeddableEditorBase(EmbeddableEditorOwnerBase defaultOwner) { this.DefaultOwner = defaultOwner; }

		public EmbeddableEditorOwnerBase DefaultOwner { get; set; }
		public bool IsInEditMode { get; protected set; }
		public bool IsEnteringEditMode { get; protected set; }
		public virtual bool IsValid { get { return true; } }
		public virtual string CurrentEditText { get { return this.value == null ? "" : this.value.ToString(); } }
		public object Value
		{
			get { return this.IsInEditMode || this.DefaultOwner == null ? this.value : this.DefaultOwner.GetValue(null); }
			set { this.value = value; }
		}

		public virtual bool EnterEditMode(EmbeddableUIElementBase element)
		{
			this.value = element == null || element.Owner == null ? null : element.Owner.GetValue(element.OwnerContext);
			this.IsInEditMode = true;
			return true;
		}

		/// <summary>
		/// This stub ignores both arguments: it only leaves edit mode and never passes the edited
		/// value back to the owner, whereas in Infragistics applyChanges true commits the value.
		/// </summary>
		public virtual bool ExitEditMode(bool forceExit, bool applyChanges)
		{
			this.IsInEditMode = false;
			return true;
		}

		/// <summary>The element that shows an owner's value, reusing the one given when it fits.</summary>
		public virtual EmbeddableUIElementBase GetEmbeddableElement(UIElement parentElement, EmbeddableEditorOwnerBase owner, object ownerContext,
			bool includeEditElements, bool reserveSpaceForEditElements, bool drawOuterBorders, bool isToolTip, EmbeddableUIElementBase previousElement)
		{
			if (previousElement != null && previousElement.Parent == parentElement && previousElement.Owner == owner)
			{
				previousElement.OwnerContext = ownerContext;
				return previousElement;
			}
			return new EmbeddableUIElementBase(parentElement, owner, this, ownerContext);
		}
	}

	/// <summary>Stand-in: an editor that can show buttons beside its value.</summary>
	public abstract class EmbeddableEditorButtonBase : EmbeddableEditorBase
	{
		protected EmbeddableEditorButtonBase() { }
		protected EmbeddableEditorButtonBase(EmbeddableEditorOwnerBase owner) : base(owner) { }
		public virtual bool HasButtonsLeft { get { return false; } }
		public virtual bool HasButtonsRight { get { return false; } }
	}

	/// <summary>Stand-in: a text editor.</summary>
	public class EditorWithText : EmbeddableEditorButtonBase
	{
		public EditorWithText() { }
		public EditorWithText(EmbeddableEditorOwnerBase owner) : base(owner) { }
		public virtual bool IsDroppedDown { get { return false; } }
	}

	/// <summary>Stand-in: a masked text editor.</summary>
	public class EditorWithMask : EmbeddableEditorButtonBase
	{
		public EditorWithMask() { }
		public EditorWithMask(EmbeddableEditorOwnerBase owner) : base(owner) { }
	}

	/// <summary>Stand-in: a control or component that supplies an editor.</summary>
	public interface IProvidesEmbeddableEditor
	{
		EmbeddableEditorBase Editor { get; }
	}

	/// <summary>Stand-in: pen input for a control.</summary>
	public interface IInkProvider
	{
		bool IsVisible { get; }
	}

	/// <summary>Stand-in: finds the ink provider of a control; none is installed here.</summary>
	public static class InkProviderManager
	{
		public static IInkProvider GetInkProvider(Control control) { return null; }
	}
}
