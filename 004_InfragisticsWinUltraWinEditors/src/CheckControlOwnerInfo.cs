using System;
using System.Windows.Forms;
using System.Drawing;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinEditors
{
	/// <summary>
	/// EmbeddableEditorOwner object implementation for the CheckControl
	/// </summary>
	public class CheckControlOwnerInfo : Infragistics.Win.EmbeddableEditorOwnerBase
	{
		#region Private Vars
		/// <summary>
		/// Set once by the constructor and never replaced, so every override below reports on the
		/// same check editor.
		/// </summary>
		private UltraCheckEditor ultraCheckEditor = null;
		#endregion Private Vars

		#region Constructor
		/// <summary>
		/// Constructor of the CheckControlOwnerInfo class.
		/// </summary>
		/// <param name="checkEditor">An associated UltraCheckEditor reference.</param>
		public CheckControlOwnerInfo( UltraCheckEditor checkEditor ):base()
		{
			// The reference is stored as given; a null here makes every later member throw on
			// first use.
			this.ultraCheckEditor = checkEditor;
		}
		#endregion Constructor	

		#region DesignMode	
		/// <summary>
		/// Gets a value indicating whether the owner is in design mode.
		/// </summary>
		public override bool DesignMode
		{
			get
			{
				// Design-time state comes from the hosting control, not from this owner, so the
				// editor sees the same mode as the control.
				return this.CheckControl.IsDesignMode;
			}
		}
		#endregion DesignMode	
	
		#region GetControl
		/// <summary>
		/// Returns the control associated with the owner.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns> Returns the control associated with the owner.</returns>
		public override Control GetControl( object ownerContext )
		{
			// The owner context is ignored: this owner serves a single control, so every context
			// maps to it.
			return this.CheckControl;
		}
		#endregion GetControl

		#region GetDataType
		/// <summary>
		/// Gets the data type of the value being edited.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns> Gets the data type of the value being edited.</returns>
		public override System.Type GetDataType( object ownerContext )
		{
			// The embedded editor is always told it edits a Boolean, whatever the check state
			// holds.
			return typeof(System.Boolean);
		}
		#endregion GetDataType

		#region GetFormatInfo
		/// <summary>
		/// Gets format info.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <param name="format">The format.</param>
		/// <param name="provider">The format provider.</param>
		public override void GetFormatInfo( object ownerContext, out string format, out System.IFormatProvider provider )
		{
			// Null format and provider mean no formatting is applied to the check value.
			format = null;
			provider = null;
		}
		#endregion GetFormatInfo

		#region GetValue
		/// <summary>
		/// Returns the value of the owner.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns> Returns the value of the owner.</returns>
		public override object GetValue(object ownerContext)
		{
			// While the editor is entering edit mode its value is not yet loaded, so the control's
			// CheckState is reported instead; only a fully entered edit reads the editor's live
			// value.
			if (!this.CheckControl.CheckEditor.IsInEditMode || this.CheckControl.IsEnteringEditMode)
				return this.CheckControl.CheckState;
			else
				return this.CheckControl.CheckEditor.Value;
		}
		#endregion GetValue
		
		#region IsEnabled

		/// <summary>
		/// Returns true if the edit is enabled.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns>True if the edit is enabled.</returns>
		public override bool IsEnabled( object ownerContext )
		{
			// Tracks the control's Enabled property directly, so disabling the control disables
			// editing.
			return this.CheckControl.Enabled;
		}

		#endregion IsEnabled
		
		#region ResolveAppearance

		/// <summary>
		/// Called when an embeddable ui element needs to know the resolved appearance.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <param name="appearance">The resolved appearance.</param>
		/// <param name="requestedProps">Flags specifying the properties to resolved.</param>
		/// <param name="area">An enumerated value indicating the area of the embeddable element the appearance being requested for.</param>
		/// <param name="hotTracking">true if the element is hottracking.</param>
		/// <param name="customArea">A non-null string only if the Area parameter equals <see cref="Infragistics.Win.EmbeddableEditorArea.Text"/>, 
		/// and represents the name of the custom area whose appearance is being queried. When the value is null it means that a custom area 
		/// is not being queried for. This corresponds to an area defined via <see cref="Infragistics.Win.EmbeddableUIElementBase.GetCustomAreas"/></param>
		public override bool ResolveAppearance( 
			object ownerContext, 
			ref AppearanceData appearance, 
			ref AppearancePropFlags requestedProps, 
			EmbeddableEditorArea area,
			bool hotTracking, 
			string customArea )
		{            
			// Hot-tracking data is merged first so its values take precedence; the control's
			// normal appearance then fills only the properties still requested.
			if ( hotTracking )
			{
				this.CheckControl.HotTrackingAppearance.MergeData( ref appearance, ref requestedProps );
			}
			
			this.CheckControl.ResolveAppearance( ref appearance, ref requestedProps );
			
			// Always reports that the appearance was resolved, even if no flags were filled.
			return true;
		}
		#endregion ResolveAppearance
	
		#region ShouldDrawFocus
		/// <summary>
		/// Returns true if the control that is focused needs to be drawn, otherwise false. 
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns>True if the control that is focused needs to be drawn, otherwise false</returns>
		public override bool ShouldDrawFocus( object ownerContext )
		{
			return true;
		}
		#endregion ShouldDrawFocus
		#region IsNullable

		/// <summary>
		/// Gets a value indiciated whether the owner context's value is nullable
		/// </summary>
		/// <param name="ownerContext">The associated owner context</param>
		/// <returns>True if null entries are allowed by the owner, otherwise false.</returns>
		public override bool IsNullable(object ownerContext)
		{
			// Reporting nullable lets the editor hold an indeterminate or null value besides true
			// and false.
			return true;
		}
		#endregion IsNullable

		#region ShowHotkeyPrefix

		// Take into account the UseMnemonics property.
		// 
		/// <summary>
		/// Returns a Boolean value that specifies whether the text displayed on the user interface should show shortcut keys.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns>True if the text displayed on the user interface should show shortcut keys.</returns>
		public override bool ShowHotkeyPrefix( object ownerContext )
		{
			// Follows the control's UseMnemonics setting, so an ampersand in the text becomes a
			// shortcut key only when that is on.
			return this.CheckControl.UseMnemonics;
		}
		#endregion ShowHotkeyPrefix

		#region CheckControl
		private UltraCheckEditor CheckControl
		{
			get
			{
				return this.ultraCheckEditor;
			}
		}
		#endregion CheckControl

		#region GetEditor
		/// <summary>
		/// Returns a reference to the editor associated for the owner.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns>An associated editor.</returns>
		public override Infragistics.Win.EmbeddableEditorBase GetEditor(object ownerContext)
		{
			// Returns the control's own editor so owner and control always share one editor
			// instance.
			return this.CheckControl.Editor;
		}
		#endregion GetEditor
		#region GetImageTransparentColor

		/// <summary>
		/// Gets the transparent color of the CheckControl.
		/// </summary>
		/// <param name="ownerContext">The owner context.</param>
		/// <returns>The transparent color used for images.</returns>
		public override System.Drawing.Color GetImageTransparentColor(object ownerContext)
		{
			return this.CheckControl.ImageTransparentColor;
		}
		#endregion GetImageTransparentColor
	}
}
