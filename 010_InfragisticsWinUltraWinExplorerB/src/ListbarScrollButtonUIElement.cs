using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinExplorerBar
{
	#region ListbarScrollButtonUIElement

	/// <summary>
	/// Scroll Button Element handling output of UltraExplorerbar
	/// </summary>
	public class ListbarScrollButtonUIElement : ScrollButtonUIElement
	{
		#region Constructor

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="parent"></param>
		/// <param name="scrollButton"></param>
		public ListbarScrollButtonUIElement( UIElement parent, System.Windows.Forms.ScrollButton scrollButton )
			: base( parent, scrollButton ) { }
		#endregion // Constructor

		#region DrawForeground
		/// <internalonly/>
		protected override void DrawForeground( ref UIElementDrawParams drawParams )
		{
			base.DrawForeground(ref drawParams);
		}
		#endregion // DrawForeground

		#region ButtonStyle
		/// <summary>
		/// Returns the header button style of the selected group.
		/// </summary>
		public override UIElementButtonStyle ButtonStyle
		{
			get
			{
				// Reads the style from the group that is selected at the time, so the buttons
				// follow the header style when the selection changes.
				return Group.SettingsResolved.HeaderButtonStyle;
			}
		}
		#endregion // ButtonStyle

		#region OnMouseEnter
		/// <summary>
		/// Overridden. Called when mouse enters the element.
		/// </summary>
		protected override void OnMouseEnter( )
		{			
			try
			{
				base.OnMouseEnter();
			}
			finally
			{
				// In a finally block, so the child elements are marked for repaint even if the
				// base handler throws. The hover state changes how they draw.
				this.DirtyChildElements(true);
			}
		}
		#endregion // OnMouseEnter

		#region OnMouseLeave
		/// <summary>
		/// Overridden. Called when mouse leaves the element.
		/// </summary>
		protected override void OnMouseLeave( )
		{	
			try
			{
				base.OnMouseLeave();
			}
			finally
			{
				// Same reason as OnMouseEnter: the children repaint for the non-hover state even
				// if the base throws.
				this.DirtyChildElements(true);
			}
		}
		#endregion // OnMouseLeave

		#region InitAppearance
        /// <summary>
        /// Called when the appearance needs to be resolved for the element
        /// </summary>
        /// <param name="appearance">AppearanceData instance which should be updated with the resolved settings</param>
        /// <param name="requestedProps">Property values indicating the specific properties that are being requested when resolving the appearance</param>
		protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps )
		{
			// Without a group or explorer bar, this returns before the base is called, so nothing
			// is resolved for this element.
			if( null == Group || null == ExplorerBar )
				return;
			
			// Let the group resolve the scroll button appearance.
			//
			Group.ResolveScrollButtonAppearance( ref appearance, ref requestedProps );
	
			// To support Windows XP styled scroll buttons the back colors are
			// reversed while the mouse is pressed over the button.
			//
			if ( !this.ExplorerBar.IsExplorerBarStyle 
				&& this.ExplorerBar.IsViewStyleXP
				&& this.IsMouseDownAndOver
				&& appearance.BackGradientStyle != GradientStyle.None
				&& appearance.BackGradientStyle != GradientStyle.Default)
			{
				// swap the overrides so back color and back color 2 are reversed
				//
				Color tempBackColor2 = appearance.BackColor2;
				// Only gradient backgrounds are swapped. With None or Default, the second color
				// has no visible effect, so swapping would change nothing.
				appearance.BackColor2 = appearance.BackColor;
				appearance.BackColor = tempBackColor2;
			}

			base.InitAppearance (ref appearance, ref requestedProps );
		}
		#endregion // InitAppearance

		#region DrawTheme
		/// <summary>
		/// Overridden to control when themes are to be drawn.
		/// </summary>
		/// <param name="drawParams"></param>
		/// <returns></returns>
		protected override bool DrawTheme( ref UIElementDrawParams drawParams )
		{
			if ( null == this.ExplorerBar )
				return false;

			// Themes are drawn only in explorer-bar view style. The short-circuit means the base
			// theme drawing is not even attempted in other styles.
			return this.ExplorerBar.IsViewStyleExplorerBar && base.DrawTheme( ref drawParams );
		}
		#endregion // DrawTheme
		
		#region OnClick
		/// <summary>
		/// Overridden. Called when the element receives a mouse click.
		/// </summary>
		protected override void OnClick()
		{
			// A disabled button ignores clicks, and here the base OnClick is not called either.
			if ( !this.Enabled )
				return;
	
			try
			{
				bool bIsUp = ( this.ScrollButtonType == ScrollButton.Up );
           
				#region if (scroll buttontype == down) {
				if ( !bIsUp )
				{
					// First check to see if the last item is fully visible; if so then 
					// get out of here because we don't want to scroll anymore here
					//
					if ( this.Group.IsLastItemFullyVisible )
					{
						// Down is already at the end, so mouse capture is released, which stops
						// further scrolling while the button is held.
						this.ControlElement.TerminateCapture();
						return;
					}
				}
				#endregion //if (scroll buttontype == down) {

				ScrollEventType evt;
           
				#region if (bIsUp) { evt = EventType.Small.Decrement....

				if ( bIsUp )
					evt = ScrollEventType.SmallDecrement;
				else
					evt = ScrollEventType.SmallIncrement;
               
				// Each click scrolls one small step: one decrement for Up and one increment for
				// Down.
				Group.DoVerticalScroll_Listbar( evt );

				// check to see if we reached the beginning or the end
				// and stop capturing the mouse
				//
				if 
					( 
					!bIsUp && this.Group.IsLastItemFullyVisible
					|| 
					bIsUp && this.Group.ItemScrollPosition == 0
					)
				{
					// Capture is released once the scroll reaches the bottom, or position 0 at the
					// top, so the next click does not scroll past either end.
					this.ControlElement.TerminateCapture();
				}

				// Dirty the explorer bar element entirely since changing the scroll position
				// changes the position of almost everything
				//
				this.ExplorerBar.UIElement.DirtyChildElements(true);                
				#endregion // if (bIsUp) { evt = EventType.Small.Decrement....
			}
			finally
			{
				// Runs on every enabled click, including the early return when the last item is
				// already fully visible.
				base.OnClick();
			}
		}

		#endregion OnClick

		#region ExplorerBar
		/// <summary>
		/// Returns the containing ExplorerBar for this element
		/// </summary>
		public UltraExplorerBar ExplorerBar 
		{
			get 
			{
				return ( this.Control is UltraExplorerBar ) ? (UltraExplorerBar)this.Control : null;
			}
		}
		#endregion ExplorerBar	

		#region Group
		/// <summary>
		/// Returns the selected group
		/// </summary>
		public UltraExplorerBarGroup Group
		{
			get
			{
				return ExplorerBar.SelectedGroup;
			}
		}
		#endregion Group		
	
		#region VerifyEnabledState
		/// <summary>
		/// Disables and re-enables scroll buttons, depending on where they are within the group
		/// </summary>
		internal void VerifyEnabledState()
		{
			if (this.Group.EnabledResolved == false)
			{
				this.Enabled = false;
				return;
			}
			// An empty group disables both buttons, whatever state the group reports for them.
			if (this.Group.Items.Count == 0)
			{
				this.Enabled = false;
				return;
			}
			bool bIsUp = this.ScrollButtonType == ScrollButton.Up;

			if (bIsUp)
			{
				this.Enabled = this.Group.UpItemScrollButtonEnabledState;
			}
			else
			{
				this.Enabled = this.Group.DownItemScrollButtonEnabledState;
			}
		}
		#endregion VerifyEnabledState
	}

	#endregion //ListbarScrollButtonUIElement

}
