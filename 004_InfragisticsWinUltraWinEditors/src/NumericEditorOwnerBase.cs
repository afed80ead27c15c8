#region Namespaces
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinMaskedEdit;
using Infragistics.Shared;
#endregion Namespaces


namespace Infragistics.Win.UltraWinEditors
{
	#region NumericEditorOwnerBase

	/// <summary>
	/// Provides the <see cref="Infragistics.Win.EmbeddableEditorBase"/> object with information about the host control.
	/// </summary>
	public class NumericEditorOwnerBase : EmbeddableEditorOwnerBase
	{
		#region Private Vars

		/// <summary>
		/// A reference to the control.
		/// </summary>
		protected UltraNumericEditorBase control = null;
		
		/// <summary>
		/// A reference to the embeddable editor.
		/// </summary>
		protected Infragistics.Win.EditorWithMask embeddableEditor = null;
		#endregion Private Vars

		#region CONSTRUCTORS

		/// <summary>
		/// NumericEditorOwnerBase constructor.
		/// </summary>
		/// <param name="control"></param>
		public NumericEditorOwnerBase(UltraNumericEditorBase control) 
		{
			// The control is dereferenced on the next lines, so a null control is rejected here
			// first.
			if ( control == null )
			{
				throw new ArgumentException( SR.GetString("LE_V2_Exception_3") );
			}
			this.control  = control;
			// The editor reference is taken once, so a later change to the control's
			// EditorWithMask is not seen by this owner.
			this.embeddableEditor = control.EditorWithMask;
		}
		#endregion //CONSTRUCTORS

		#region PROPERTIES

		#region GetDataType

		/// <summary>
		/// Returns the variant type: <see cref="System.Int32"/>.
		/// </summary>
		/// <returns>Int32</returns>
		/// <remarks>
		/// <p class="body">You can always override this implementation and call the host's logic for determining the data type. Typical implementation would look like this:</p>
		/// <code>
		/// return typeof(int);
		/// </code>
		/// </remarks>
		public override System.Type GetDataType(object ownerContext)
		{
			// Use int's default type. This implementation
			// can be overridden with a more appropriate
			// type
			return typeof(int);
		}

		#endregion //GetDataType	
	
		#region DesignMode
		/// <summary>
		/// True when the host is in DesignMode (not running).
		/// </summary>
		/// <remarks>
		/// <p class="body">By default, the <i>Host's DesignMode</i> property is consulted. Override this implementation to customize your own logic for design mode determination.</p>
		/// </remarks>
		public override bool DesignMode 
		{ 
			get 
			{ 
				// Design mode comes from the host control, so the owner needs no design-time state
				// of its own.
				return control.IsDesignMode;
			}
		}
		#endregion // DesignMode

		#endregion //PROPERTIES
	
		#region METHODS 

		#region GetControl
		/// <summary>
		/// Returns the host control.
		/// </summary>
		public override Control GetControl(object ownerContext)
		{
			return this.control;
		}
		#endregion //GetControl

		#region GetFormatInfo
		/// <summary>
		/// Retrieves the required format information.
		/// </summary>
		/// <param name="format">The cell format string.</param>
		/// <param name="provider">The IFormattableProvider of the format string.</param>
		public override void GetFormatInfo(object ownerContext,
			out string format ,out System.IFormatProvider provider)
		{
			format = this.control.FormatString;
			provider = this.control.FormatProvider;
		}
		#endregion //GetFormatInfo
	
		#region GetValue
		/// <summary>
		/// Returns the value of the host control, in an object. 
		/// </summary>
		/// <returns></returns>
		public override object GetValue(object ownerContext)
		{
			// return the new value. 
			// if the value is not valid, the embeddable editor
			// will take care of it.
			return this.control.InternalValue;

		}
		#endregion //GetValue

		#region IsNotEditable			
		/// <summary>
		/// Returns true if the host's Enable property is set to true.
		/// </summary>
		public override bool IsEnabled(object ownerContext)
		{
			return control.Enabled;
		}
		#endregion IsNotEditable

		#region IsNullable
		/// <summary>
		/// Returns true if the control is nullable.
		/// </summary>
		/// <remarks>
		/// <p class="body">By default all numeric editors are nullable by Default.</p>
		/// </remarks>
		public override bool IsNullable(object ownerContext)
		{
			return true;
		}
		#endregion //IsNullable

		#region ResolveAppearance
		/// <summary>
		/// Returns the host's appearance.
		/// </summary>
		/// <param name="appearance"></param>
		/// <param name="requestedProps"></param>
		/// <remarks>
		/// <p class="body">The button area is resolved from the host's button appearance; the default and text areas are resolved from the host's appearance.</p>
		/// </remarks>
		public override bool ResolveAppearance(object ownerContext,ref Infragistics.Win.AppearanceData appearance, ref Infragistics.Win.AppearancePropFlags requestedProps, Infragistics.Win.EmbeddableEditorArea area, bool hotTracking, string customArea)
		{
			// Areas other than Button, Default and Text return false with the appearance
			// unchanged.
			bool returnVal = false;

			if ( area == EmbeddableEditorArea.Button )
			{
				control.ResolveButtonAppearance(ref appearance, ref requestedProps);

				returnVal = true;
			}
			else if (area == EmbeddableEditorArea.Default || area == EmbeddableEditorArea.Text)
			{	
				control.ResolveAppearance(ref appearance, ref requestedProps);

				returnVal = true;
			}

			return returnVal;
		}
		#endregion ResolveAppearance	
	
		#region ShouldDrawFocus	
		/// <summary>
		/// Returns true if the control should be rendered in focus.
		/// </summary>
		public override bool ShouldDrawFocus(object ownerContext)
		{
			// Always false, so the editor never draws a focus rectangle for this host.
			return false;
		}
		#endregion //ShouldDrawFocus

		#region GetMaxValue

		/// <summary>
		/// Returns the maximum value that is valid for this control.
		/// </summary>
		/// <remarks>
		/// <p class="body">The returned value is the maximum value that can be assigned to the host control (typically the <see cref="UltraNumericEditorBase.MaxValue"/> property).</p> 
		/// </remarks>
		/// <returns>The maxValue of the Masked Edit</returns>
		public override object GetMaxValue(object ownerContext)
		{
			// The limits reach the editor through the host's InternalMaxValue and
			// InternalMinValue, so every subclass supplies its own typed range.
			return control.InternalMaxValue;
		}
		#endregion //GetMaxValue
	
		#region GetMinValue
		/// <summary>
		/// Returns the minimum value that is valid for this control.
		/// </summary>
		/// <remarks>
		/// <p class="body">The returned value is the minimum value that can be assigned to the host control (typically the <see cref="UltraNumericEditorBase.MinValue"/> property).</p>
		/// </remarks>
		/// <returns>The minimum value of the Masked Edit.</returns>
		public override object GetMinValue(object ownerContext)
		{
			return control.InternalMinValue;			
		}
		#endregion //GetMinValue

		#region IsReadOnly			
		/// <summary>
		/// Returns true if the host's ReadOnly property is set to true.
		/// </summary>
		/// <remarks>
		/// <p class="body">If ReadOnly property is true then editing is disabled. Control's value can not be modified by the user; it can only be changed by the application via code.</p>
		/// </remarks>
		public override bool IsReadOnly(object ownerContext)
		{
			return this.control.ReadOnly;
		}
		#endregion IsReadOnly
		
		#region GetPromptChar
		/// <summary>
		/// Uses a single character as a place holder for each input position.
		/// </summary>
		/// <param name="promptChar">set this value to the value of the host's PromptChar</param>
		/// <remarks>
		/// <p class="body">Returns whether this method overrides the EmbeddableEditorBase's own prompt value.</p>
		/// </remarks>
		public override bool GetPromptChar(object ownerContext, out char promptChar)
		{
			promptChar = this.control.PromptChar;

			// Returning true makes the host's PromptChar override the editor's own prompt.
			return true;
		}
		#endregion // GetPromptChar

		#region GetDisplayStyle

		/// <summary>
		/// Returns the value of the host display style
		/// </summary>
		/// <returns></returns>
		public override EmbeddableElementDisplayStyle GetDisplayStyle(object ownerContext)
		{
			return this.control.DisplayStyle;
		}
		#endregion //GetDisplayStyle

		#region GetBorderStyle
		/// <summary>
		/// Retrieves the border style of the numeric editor.
		/// </summary>
		/// <param name="borderStyle"></param>
		/// <returns></returns>
		public override bool GetBorderStyle(object ownerContext, out UIElementBorderStyle borderStyle)
		{			
			borderStyle = this.control.BorderStyleResolved;			
			return true;
		}
		#endregion //GetBorderStyle

		#region DrawAsActive
		/// <summary>
		/// This determines whether the control is drawn as active or inactive.
		/// </summary>
		/// <returns>True in design mode or when the control has focus, False when it is disabled or not on the active form with a non-standard display style, otherwise Default.</returns>
		public override DefaultableBoolean DrawAsActive(object ownerContext)
		{
			// Design mode and focus are tested before Enabled, so a disabled control in the
			// designer still draws as active.
			if (this.DesignMode || this.control.Focused)
				return DefaultableBoolean.True;

			if (!this.control.Enabled)
				return DefaultableBoolean.False;

			// If it has been set to always be in editor mode, 
			// always draw as active if it contains focus or the mouse is over the element.
			if (this.control.AlwaysInEditMode &&
				this.control.DisplayStyle != EmbeddableElementDisplayStyle.Standard)
			{

				// This branch is reached only when the host is always in edit mode and does not
				// use the standard display style.
				if (this.control.ContainsFocus)
				{
					return DefaultableBoolean.True;
				}
				else
				{
					//if mouse is over, let them be active, else show them as inactive.
					//ActiveAppearance is used if the mouse is over because it shows the hot tracking
					//affect such on the buttons.
					UltraNumericEditorUIElement textUIElement = 
						this.control.UIElement as UltraNumericEditorUIElement;

					// If the UI element is not an UltraNumericEditorUIElement, the checks fall
					// through to the active-form test below.
					if (textUIElement != null)
						return textUIElement.IsMouseOverElement 
							? DefaultableBoolean.True : DefaultableBoolean.False;
				}
			}

			// See if the control doesn't contain focus and should be drawn as inactive.
			System.Windows.Forms.Form parentForm = TextEditorControlBase.GetParentForm(this.control);

			// False is returned only for non-standard display styles on an inactive form;
			// otherwise Default lets the editor decide.
			bool bCtlIsOnActiveForm = this.control.DisplayStyle != EmbeddableElementDisplayStyle.Standard &&
				!Utilities.IsControlOnActiveForm( this.control );

			return bCtlIsOnActiveForm ? DefaultableBoolean.False : DefaultableBoolean.Default;
		}
		#endregion // DrawAsActive

		#region GetMaskInfo
		/// <summary>
		/// Returns the mask settings of the editor.
		/// </summary>
		/// <param name="mask"></param>
		/// <param name="dataMode"></param>
		/// <param name="displayMode"></param>
		/// <param name="clipMode"></param>
		/// <returns></returns>
		public override bool GetMaskInfo(object ownerContext,out string mask, out MaskMode dataMode, out MaskMode displayMode, out MaskMode clipMode)
		{
			mask = this.control.MaskInput;
			dataMode = this.control.MaskDataMode;
			displayMode = this.control.MaskDisplayMode;
			clipMode = this.control.MaskClipMode;

			return true;
		}
		#endregion // GetMaskInfo

		#region OnEnterEditor
		
		/// <summary>
		/// Makes the editor enter edit mode.
		/// </summary>
		public override void OnEnterEditor( Infragistics.Win.EmbeddableEditorBase editor)
		{
			//make sure control is in edit mode
			if (!this.control.Editor.IsInEditMode)
			{
				// Edit mode can only be entered if the mask element has already been created;
				// without it only the repaint happens.
				EditorWithMaskEmbeddableUIElement maskElement = 
					this.control.UIElement.GetDescendant(typeof(Infragistics.Win.EditorWithMaskEmbeddableUIElement)) as EditorWithMaskEmbeddableUIElement;

				if (maskElement != null)
					this.control.Editor.EnterEditMode(maskElement);

				// Should dirty the back-colors here as well
				this.control.UIElement.DirtyChildElements(true);
			}
		}
		#endregion //OnEnterEditor

		#region OnLeaveEditor
		
		/// <summary>
		/// Makes the editor leave edit mode.
		/// </summary>
		public override void OnLeaveEditor( Infragistics.Win.EmbeddableEditorBase editor)
		{
			//make sure control is in display mode
			if ( this.control.Editor.IsInEditMode && !this.control.AlwaysInEditMode )
			{
				// A control that is always in edit mode stays in edit mode when it loses focus.
				this.control.Editor.ExitEditMode( true, true );

				// Should dirty the back-colors here as well
				this.control.UIElement.DirtyChildElements(true);
			}
		}
		#endregion //OnLeaveEditor

		#region IsKeyMapped
		/// <summary>
		/// Returns true if the specified key is mapped (or consumed) by the host control.
		/// </summary>
		/// <param name="keyData">A member of <see cref="Keys"/> identifying the key (and modifier keys) to be mapped</param>
		/// <param name="element">The <b>UIElement</b> (if any) to which <i>keyData</i> applies.</param>
		public override bool IsKeyMapped(Keys keyData,
			Infragistics.Win.EmbeddableUIElementBase element)
		{
			// Returning false means the host claims no keys, so the editor handles all key input.
			return false;
		}
		#endregion //IsKeyMapped		

		#region GetEditor
		
		/// <summary>
		/// Gets us to the embeddable editor object.
		/// </summary>
		public override Infragistics.Win.EmbeddableEditorBase GetEditor(object ownerContext)
		{
			return this.control.Editor;
		}
		#endregion //GetEditor

		#region GetButtonStyle
		
		/// <summary>
		/// Retrieves the button style of the numeric editor.
		/// </summary>
		/// <param name="buttonStyle"></param>
		/// <returns></returns>
		public override bool GetButtonStyle(object ownerContext,out UIElementButtonStyle buttonStyle)
		{
			buttonStyle = this.control.ButtonStyleResolved;
			
			return true;
		}

		#endregion //GetButtonStyle

		#region GetImageList

		/// <summary>
		/// Returns the collection of images exposed by the control.
		/// </summary>
		/// <returns></returns>
		public override ImageList GetImageList(object ownerContext)
		{
			return control.ImageList;
		}

		#endregion //GetImageList

		#region GetImageTransparentColor

		/// <summary>
		/// Returns the color used to identify transparent pixels when drawing images.
		/// </summary>
		public override Color GetImageTransparentColor(object ownerContext)
		{
			return control.ImageTransparentColor;
		}

		#endregion //GetImageTransparentColor
		
		#endregion //METHODS
	}
	#endregion //NumericEditorOwnerBase

}
