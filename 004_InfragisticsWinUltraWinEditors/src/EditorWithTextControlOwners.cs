using System;
using Infragistics.Shared;
using Infragistics.Win;

using Color = System.Drawing.Color;
using Image = System.Drawing.Image;
using Point = System.Drawing.Point;
using Rectangle = System.Drawing.Rectangle;
using Size = System.Drawing.Size;

namespace Infragistics.Win.UltraWinEditors
{
	/// <summary>
	/// Defines an implementation of EmbeddableEditorOwnerBase used as the owner of an EditorWithText based
	/// control (i.e. UltraTextEditor).
	/// </summary>
	public abstract class TextEditorControlOwnerBase : EmbeddableEditorOwnerBase
	{
		private TextEditorControlBase						control							= null;
		private Infragistics.Win.EditorWithText				editor							= null;


		/// <summary>
		/// Initializes a new instance of <see cref="TextEditorControlOwnerBase "/>.
		/// </summary>
		/// <param name="control">The <see cref="TextEditorControlBase "/> that this is the owner for.</param>
		protected TextEditorControlOwnerBase(TextEditorControlBase control)
		{
			// A null control is rejected up front because every later member dereferences the
			// stored control without checking it.
			if (control == null)
				throw new System.ArgumentException(Shared.SR.GetString("LE_V2_Exception_3"));

			this.control = control;
			// The editor is captured once, when the owner is built; replacing ControlEditor on the
			// control later does not update this field, though GetEditor reads it fresh.
			this.editor = control.ControlEditor;
		}

		/// <summary>
		/// Returns the Control associated with this TextEditorControlOwnerBase.
		/// </summary>
		public override System.Windows.Forms.Control GetControl(object ownerContext)
		{
			return this.control;
		}

		/// <summary>
		/// Returns a System.Type object which represents the type of the editor owner publish the value of the editor.
		/// </summary>
		/// <param name="ownerContext">The owner context for the get value request.</param>
		/// <returns>A System.Type instance, null returns are not valid.</returns>
		public override System.Type GetDataType(object ownerContext)	
		{
			return typeof(string);
		}

		/// <summary>
		/// This function returns the value for the editor. Classes wishing to provide custom
		/// use of Infragistics editors would implement this abstract base and provide a new
		/// case for their editing control type. The owner context allows the owner to set the
		/// context in which EmbeddableEditorOwnerBase operates. Values for the parameter are completely
		/// autonomous and defined by the same entity calling this function.
		/// </summary>
		/// <param name="ownerContext">The context in which the owner requires the value.</param>
		/// <returns>Value of the editor</returns>
		public override object GetValue(object ownerContext)	
		{
			// The flag is raised for the duration of the Text read and cleared in the finally
			// block, so it is reset even if reading Text throws.
			try
			{
				// The control reads isInGetValue while its Text getter runs, which lets it tell a
				// read made on behalf of the editor from any other read.
				this.control.isInGetValue = true;
				return this.control.Text;
			}
			finally
			{
				this.control.isInGetValue = false;
			}
		}

		/// <summary>Returns if the specified owner element is enabled (read-only). This is 
		/// tied to the protected Enabled property.</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		/// <returns>true if the control is enabled; otherwise, false.</returns>
		public override bool IsEnabled(object ownerContext)
		{
			return this.control.Enabled;
		}

		/// <summary>Returns if the value can be set to a null value.</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		/// <returns>true if the value owned by the owner can be set to a null value; otherwise, false.</returns>
		public override bool IsNullable(object ownerContext)
		{
			return this.control.Nullable;
		}

		/// <summary>When the editor is checking the element for draw parameters it will call the owner
		/// with this method signature. Notice that the EmbeddableEditorArea implies EmbeddableUIElementBase ranges.</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		/// <param name="appearance">The appearance to be applied to these parameters.</param>
		/// <param name="requestedProps">The appearance properties to be set.</param>
		/// <param name="area">The element area this routine is being called for.</param>
		/// <param name="hotTracking">When true, the element is hot tracking and alternate colors must be set.</param>
		/// <param name="customArea">A string value set in EmbeddableColorInfo to identify this element</param>
		/// <returns>True if area was recognized and appearance was resolved. False if the area was not recognized</returns>
		public override bool ResolveAppearance(object ownerContext, ref Infragistics.Win.AppearanceData appearance, 
			ref AppearancePropFlags requestedProps, 
			EmbeddableEditorArea area, bool hotTracking, string customArea)
		{
			// Only the control and edit areas are resolved here; every other area returns false so
			// the editor falls back to its own defaults.
			bool handled = false;

			// if the area is whole editor or editor, resolve the control appearance
			if (		area == EmbeddableEditorArea.ControlArea
				||		area == EmbeddableEditorArea.EditArea)
			{
				this.control.ResolveAppearance(ref appearance, ref requestedProps);
				handled = true;
			}

			return handled;
		}

		/// <summary>Returns if the focus rectangle should be drawn for the value.</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		/// <returns>True if the focus rect should be drawn, false if not.</returns>
		public override bool ShouldDrawFocus(object ownerContext)
		{
			// The text control never asks the editor to draw a focus rectangle.
			return false;
		}


		/// <summary>This property returns the CharacterCasing to specify the casing of the text editor</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		public override System.Windows.Forms.CharacterCasing GetCharacterCasing(object ownerContext)
		{
			return this.control.CharacterCasing;
		}

		/// <summary>
		/// Returns the maximum length of the text in the edit area.
		/// </summary>
		public override bool GetMaxLength(object ownerContext, out int maxLength)
		{
			maxLength = this.control.MaxLength;
			// Returning true tells the editor the MaxLength value is authoritative, including
			// whatever value the control holds for "no limit".
			return true;
		}

		/// <summary>
		/// Returns the maximum possible value that the editor is allowed to validate.
		/// </summary>
		public override object GetMaxValue(object ownerContext)
		{
			return null;
		}

		/// <summary>
		/// Returns the minimum possible value that the editor is allowed to validate.
		/// </summary>
		public override object GetMinValue(object ownerContext)
		{
			return null;
		}

		/// <summary>
		/// Returns the Null text that should be displayed in the edit portion of the control when there is not data.
		/// </summary>
		public override bool GetNullText(object ownerContext, out string nullText)
		{
			nullText = this.control.NullText;
			return true;
		}

		/// <summary>
		/// Provides the character used to mask text in the edit portion of the control.
		/// </summary>
		public override bool GetPasswordChar(object ownerContext, out char passwordChar)
		{
			// A null character together with a true return means no masking character is applied
			// to the text.
			passwordChar = '\0';
			return true;
		}

		/// <summary>
		/// Returns whether the text can span more than one line in the edit portion of the control.
		/// </summary>
		public override bool IsMultiLine(object ownerContext)//This tells the editor inside the control what the Multiline of the control is set to.
		{
			return this.control.IsMultiline;
		}
	
		/// <summary>
		/// Returns whether the edit portion of the control is read-only.
		/// </summary>
		public override bool IsReadOnly(object ownerContext)//This too - tells the editor inside the control what the ReadOnly property of the control is set to.
		{
			return this.control.ReadOnly;
		}

		/// <summary>
		/// Returns whether the text in the edit portion of the control is wrapped when it reaches the right edge of the control. 
		/// </summary>
		public override bool WrapText(object ownerContext)
		{
			// Wrapping is always off for this owner, whatever IsMultiLine reports.
			return false;
		}

		/// <summary>
		/// Returns the type of border to draw around the edit.
		/// </summary>
		public override bool GetBorderStyle(object ownerContext, out UIElementBorderStyle borderStyle)
		{
			// The resolved style is passed on, so any default on the control has already been
			// turned into a concrete border.
			borderStyle = this.control.BorderStyleResolved; 
			return true;
		}
		
		/// <summary>
		/// Returns the display style of the control, and is passed back to the UI when painting because it has
		/// no EditorWithText context.
		/// </summary>
		public override EmbeddableElementDisplayStyle GetDisplayStyle(object ownerContext)
		{
			return this.control.DisplayStyle;
		}

		/// <summary>
		/// Returns the ImageList associated with the Control.
		/// </summary>
		public override System.Windows.Forms.ImageList GetImageList(object ownerContext)
		{
			return this.control.ImageList;
		}

		/// <summary>
		/// Returns the ContextMenu of the associated Control.
		/// </summary>
		public override System.Windows.Forms.ContextMenu GetContextMenu(object ownerContext)
		{
			return this.control.ContextMenu;
		}

		/// <summary>
		/// Returns the image transparent color set on the control.
		/// </summary>
		public override Color GetImageTransparentColor(object ownerContext)
		{
			return this.control.ImageTransparentColor;
		}

		/// <summary>Property passes design mode request to the object's core.</summary>
		public override bool DesignMode { get { return this.control.IsDesignMode; } }

		/// <summary>
		/// Returns the editor being hosted in the TextBox control.
		/// </summary>
		public override EmbeddableEditorBase GetEditor(object ownerContext)
		{
			return this.control.ControlEditor;
		}
	}

	/// <summary>
	/// Defines a EditorWithText based DropDownControlBase.
	/// </summary>
	public class EditorWithTextDropDownControlOwnerBase : TextEditorControlOwnerBase
	{
		private EditorWithTextDropDownControlBase	control							= null;
		private Infragistics.Win.EditorWithText		embeddableEditor				= null;

		/// <summary>
		/// Initializes a new instance of <see cref="EditorWithTextDropDownControlOwnerBase"/>.
		/// </summary>
		/// <param name="control">The control it will manage</param>
		public EditorWithTextDropDownControlOwnerBase(EditorWithTextDropDownControlBase control) : base(control)
		{
			// The base constructor dereferences the control before this check runs, so a null
			// argument fails there first.
			if (control == null)
				throw new System.ArgumentException(Shared.SR.GetString("LE_V2_Exception_3"));

			this.control = control;
			// Kept separately so the drop-down state can be read without going through GetEditor.
			this.embeddableEditor = control.ControlEditor;
		}

		/// <summary>Returns the type of data that the editor is attempting to edit.  This should always return <b>object</b> as defined
		/// by embeddable editors in this scenario. If you want to set something else in a get value override throw an exception. Remember
		/// that EditorWithTextDropDownControlOwnerBase is an embeddable editor owner, other embeddable editors must be embeddable editor owners.</summary>
		public override System.Type GetDataType(object ownerContext) { return typeof(object); }

		/// <summary>When the editor is checking the element for draw parameters it will call the owner
		/// with this method signature. Notice that the EmbeddableEditorArea implies EmbeddableUIElementBase ranges.</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		/// <param name="appearance">The appearance to be applied to these parameters.</param><param name="requestedProps">The appearance properties to be set.</param>
		/// <param name="area">The element area this routine is being called for.</param>
		/// <param name="hotTracking">When true, the element is hot tracking and alternate colors must be set.</param>
		/// <param name="customArea">A string value set in EmbeddableColorInfo to identify this element</param>
		/// <returns>True if area was recognized and appearance was resolved. False if the area was not recognized</returns>
		public override bool ResolveAppearance(object ownerContext, ref AppearanceData appearance, 
			ref AppearancePropFlags requestedProps, 
			EmbeddableEditorArea area, bool hotTracking, string customArea)
		{
			bool handled = false;

			// The edit button is tested first so its own button appearance is used rather than the
			// control's appearance.
			if (area == EmbeddableEditorArea.EditButtonArea)
			{	
				this.control.ResolveButtonAppearance(ref appearance, ref requestedProps);
				handled = true;
			}
			else if (		area == EmbeddableEditorArea.ControlArea
				||		area == EmbeddableEditorArea.EditArea)
			{
				this.control.ResolveAppearance(ref appearance, ref requestedProps);
				handled = true;
			}

			return handled;

		}



		/// <summary>Returns if the focus rectangle should be drawn for the value.</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		/// <returns>True if the focus rect should be drawn, false if not.</returns>
		public override bool ShouldDrawFocus(object ownerContext)
		{
			// Focus is drawn only for the editable DropDown style, while the list is closed and
			// the control has focus; for example, an open list hides the focus rectangle.
			return this.control.DropDownStyle == DropDownStyle.DropDown &&
				   this.embeddableEditor.IsDroppedDown == false &&
				   this.control.Focused;
		}

		/// <summary>Returns the button style of the embedded button element.</summary>
		public override bool GetButtonStyle(object ownerContext, out UIElementButtonStyle buttonStyle)
		{
			buttonStyle = this.control.ButtonStyleResolved;
			return true;
		}

		/// <summary>
		/// Returns whether to draw the element in its active (enabled) state or not. This is often used
		/// to mimic the form activated state of combo boxes in non-drop down mode.
		/// </summary>
		public override DefaultableBoolean DrawAsActive( object ownerContext ) 
		{
			// The designer always draws the control as active so its look can be previewed.
			if ( this.DesignMode ) 
				return DefaultableBoolean.True;

			if ( !this.control.Enabled )
				return DefaultableBoolean.False;

			// When a non-default display style stays in edit mode, the active look follows focus
			// first and then whether the mouse is over the combo element.
			if ( this.control.AlwaysInEditMode && this.control.DisplayStyle != EmbeddableElementDisplayStyle.Default ) 
			{
				if ( this.control.ContainsFocus )
					return DefaultableBoolean.True;

                // If the control element is not an UltraComboEditorUIElement, evaluation falls
                // through to the active-form test below.
                UltraComboEditorUIElement ultraComboUIElement = this.control.GetControlUIElement() as UltraComboEditorUIElement;
                if ( null != ultraComboUIElement ) 
				{
                    return ultraComboUIElement.IsMouseOverElement
                        ? DefaultableBoolean.True : DefaultableBoolean.False;
				}
			}

			// The return value is not used; only the call itself is made here.
			EditorWithTextDropDownControlBase.GetParentForm(this.control);
				
			// A non-default display style draws as inactive when the control's form is not the
			// active one; Default leaves the decision to the editor.
			if ( this.control.DisplayStyle != EmbeddableElementDisplayStyle.Default &&
			     !Utilities.IsControlOnActiveForm( this.control ) )
					return DefaultableBoolean.False;

			return DefaultableBoolean.Default;
		}

		/// <summary>
		/// Determines if the provided keystroke is an input key.
		/// </summary>
		public override bool IsKeyMapped( System.Windows.Forms.Keys keyData, EmbeddableUIElementBase element )
		{
			// in the case of a combo, tab should also be considered a valid key.
			if ( keyData == ( System.Windows.Forms.Keys.Tab ) || keyData == ( System.Windows.Forms.Keys.Tab | System.Windows.Forms.Keys.Shift ))
				return true;
			
			return control.InternalIsInputKey( keyData );
		}

	}

	/// <summary>
	/// Summary description for ColorPickerOwner.
	/// </summary>
	public class ColorPickerControlOwnerInfo : Infragistics.Win.UltraWinEditors.EditorWithTextDropDownControlOwnerBase
	{
		/// <summary>Constructor. Pass in the <see cref="System.Windows.Forms.Control"/> that contains the EmbeddableColorCalculator.</summary>
		public ColorPickerControlOwnerInfo(EditorWithTextDropDownControlBase control) : base(control)
		{
		}
	
		/// <summary>
		/// Starts at the system control colour so a value exists before any edit takes place.
		/// </summary>
		private System.Drawing.Color lastKnownGoodDisplayColor = System.Drawing.SystemColors.Control;
		private System.Drawing.Color LastKnownGoodDisplayColor 
		{ 
			get
			{
				return this.lastKnownGoodDisplayColor;
			}
			set
			{
				// A new value is kept only while the editor is in edit mode; assignments outside
				// edit mode are ignored.
				if (this.UltraColorPicker.ControlEditor.IsInEditMode)
					this.lastKnownGoodDisplayColor = value;
			}
		}
	
		/// <summary>
		/// Returns null when the owned control is not an UltraColorPicker, which makes GetValue
		/// throw.
		/// </summary>
		private UltraColorPicker UltraColorPicker	{	get	{ return this.GetControl(this) as UltraColorPicker; } }

		/// <summary>Passes the value of the calculator up to the ultra control owner.</summary>
		public override object GetValue(object ownerContext)		
		{
			// The picker's Color is returned instead of its Text, which matches the Color data
			// type reported below.
			return this.UltraColorPicker.Color;
		}

		/// <summary>Passes the datatype of the calculator up to the ultra control owner.</summary>
		/// <param name="ownerContext">An identifier determining the context in which to apply this method. This
		/// identifier is created and maintained by the owner of EmbeddableEditorBase, and has no meaning in the
		/// implementation of this interface. This value will be the same as the EditorContext validation context member
		/// when validation is occurring in the editor.</param>
		/// <returns>The System.Type of the embedbable editor.</returns>
		public override System.Type GetDataType(object ownerContext)
		{
			return typeof(System.Drawing.Color);
		}
	}
}
