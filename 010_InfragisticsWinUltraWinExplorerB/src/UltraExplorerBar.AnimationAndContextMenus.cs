using System;
using System.Text;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using Infragistics.Win.UIElementDrag;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// The Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar provides an Outlook-style explorer bar that contains one or more rollup panes, called groups. Groups contain a scrollable list of items that may include normal buttons, checkbuttons, radiobuttons or even controls. Items and groups can be displayed using different styles such as large or small images, text above or below image or with text only.
	/// </summary>
	public partial class UltraExplorerBar : Infragistics.Win.UltraWinExplorerBar.UltraControlBase, Infragistics.Shared.IUltraLicensedComponent, IImageListProvider, System.ComponentModel.ISupportInitialize, Infragistics.Shared.Serialization.ICodeDomSerializable
		// MRS v7.2 - Document Exlorer/Viewer
		// Added to support new extensions to the serialization API.
		, Infragistics.Shared.Serialization.ICodeDomSerializableEX	// MRS v7.2, Document Exlorer/Viewer
		// SSP 1/30/06 - App Styling
		// Added support for App Styling
		// 
		, ISelectionManager
	{
		#region Animation Code

		private void PerformNextAnimationStep(PaintEventArgs pe)
		{
			switch (animationType)
			{
				case AnimationTypes.ListbarSlideDown:
					if (animationImageAfter == null)
						return;

					int currentHeight = 0;
					if (animationStepCurrent == animationStepsTotal)
						currentHeight = animationRect.Height;
					else
					{
						// The step height is truncated by integer division, so the earlier steps
						// can leave a few rows unpainted. With a height of 100 and 3 steps the
						// heights run 33, then 66. The final step is handled apart and always uses
						// the full rectangle height.
						int stepHeight = animationRect.Height / animationStepsTotal;
						currentHeight = animationStepCurrent * stepHeight;
					}

					// **************************************
					// o  |********************************|
					// |  |****newly painted img************|
					// |  |------------destRect------------|
					// |  |                                |
					// |  |                                |
					// |  |------------srcRect-------------|
					// |  |                                |
					// |  |****old image***********************
					// |  |********************************|
					// |  |********************************|
					// |  |********************************|
					// |  |********************************|
					// *************************************
					Rectangle destRect = new Rectangle(animationRect.Location, new Size(animationRect.Width, currentHeight));
					Rectangle srcRect = new Rectangle(animationRect.Location, new Size(animationRect.Width, currentHeight));					

                    // CDS 01/24/09 TFS12746 Pass in this.DisplayRectangle as the destination rectangle and NOT this.ClientRectange
					pe.Graphics.DrawImage(animationImageAfter, this.DisplayRectangle, this.DisplayRectangle, GraphicsUnit.Pixel);    

					// The part of the old image below currentHeight is copied up to the top of the
					// animation rectangle, giving the slide effect. Its height is the rectangle
					// height less what has been painted so far.
					destRect = new Rectangle(animationRect.Location, new Size(animationRect.Width, animationRect.Height - currentHeight));
					srcRect = new Rectangle(new Point(animationRect.Left, animationRect.Top + currentHeight), new Size(animationRect.Width, animationRect.Height - currentHeight));

					pe.Graphics.DrawImage(animationImageBefore, srcRect, destRect, GraphicsUnit.Pixel);
					break;

				case AnimationTypes.ListbarSlideUp:
				{
					if (animationImageAfter == null)
						return;

					int currentHeightUp = 0;
					// On the last step the whole rectangle is used, so the remainder lost to
					// integer division does not leave a strip of the old image behind.
					if (animationStepCurrent == animationStepsTotal)
						currentHeightUp = animationRect.Height;
					else
					{
						// First, we need to calculate how much of the old image will not change
						// since after the slide up that part will be at the top, i.e. we're calculating Top.
						currentHeightUp += animationSlideUpOffset;
	
						// Now we need to calculate animation step height which will be size of 
						// image after slide up - offset (( oldImage.Height - animationSlideUpOffset ) / animationSteps
						int stepHeight = (animationRect.Height - animationSlideUpOffset) / animationStepsTotal;

						// This is the total height we painted so far.
						currentHeightUp += animationStepCurrent * stepHeight;
					}

					// Draw the old image completely
                    // CDS 01/24/09 TFS12746 Pass in this.DisplayRectangle as the destination rectangle and NOT this.ClientRectange
					pe.Graphics.DrawImage(animationImageBefore, this.DisplayRectangle, this.DisplayRectangle, GraphicsUnit.Pixel );    

					// Draw the top part of the new image at the bottom of the animation rectangle. This is destination rectangle.
					Rectangle destUp = new Rectangle(animationRect.Left, animationRect.Bottom - currentHeightUp, animationRect.Width, currentHeightUp);
					// Source rectangle is the top part of the animation rectangle.
					Rectangle srcUp = new Rectangle(animationRect.Location, new Size(animationRect.Width, currentHeightUp));
					// The top slice of the new image is drawn at the bottom of the rectangle. It
					// grows upward by currentHeightUp each step.
					pe.Graphics.DrawImage(animationImageAfter, destUp, srcUp, GraphicsUnit.Pixel);
					break;
				}

				case AnimationTypes.ExplorerBarCollapse:
				{
					// Since we need to paint both the control and animation bitmap, we first paint the control, but later
					// will need to ignore another paint event.
					if (animationIgnoreNextPaint)
					{
						// Drawing the control and the overlay raises one extra paint event. It is
						// consumed here and the flag is cleared, so only that single paint is
						// skipped.
						animationIgnoreNextPaint = false;
						return;
					}
					if (animationImage == null)
						return;

					// The source strip is taken from the bottom of the captured image, so the
					// lower part of the item area stays visible as the group shrinks.
					int collapsedHeight = AnimatedExplorerBarStyleGroupHeight;					
					// Source rect is the part of the image with header.
					Rectangle srcRectCollapse = new Rectangle(new Point(0, animationRect.Height - collapsedHeight), new Size(animationRect.Width, collapsedHeight));
					// Destination rectangle is the animated control rect minus expanded part.
					Rectangle destRectCollapse = new Rectangle(animationRect.Location, new Size(animationRect.Width, collapsedHeight));
					// Only the change since the previous paint is applied. The height just used is
					// remembered so that the next step moves the following groups by the new
					// delta, not by the whole distance again. For example, going from 80 to 60
					// moves them up by 20.
					int offsetdist = animationLastGroupHeight - collapsedHeight;
					animationLastGroupHeight = collapsedHeight;

					// move positions of the next groups below the current
					for (int i = AnimationGroup.Index + 1; i < this.Groups.Count; i++)
					{
						// Groups whose UI element has not been created yet are skipped. Their
						// positions come from the next layout pass instead.
						if (this.Groups[i].UIElement != null)
						{
							this.Groups[i].UIElement.Offset(0, -offsetdist, true);
							// A hosted container only moves when its group is expanded. Its
							// Location must follow the offset, because the child control is not
							// drawn through the UI element tree.
							if (this.Groups[i].IsControlContainer && this.Groups[i].Container != null && this.Groups[i].Expanded)
							{
								Point loc = this.Groups[i].Container.Location;
								this.Groups[i].Container.Location = new Point( loc.X, loc.Y-offsetdist );
							}
						}
					}

					// The control is painted first with the groups already moved. The faded bitmap
					// is then drawn over it, so the order of these two calls matters.
					this.ControlUIElement.Draw( pe.Graphics, pe.ClipRectangle, ! this.GetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer), this.AlphaBlendMode );

					// Integer division happens before the multiply, so the fade moves in equal
					// whole steps. With 10 total steps the step is 255 / 10 = 25. Step 1 gives
					// alpha 255 (fully opaque) and step 10 gives 255 - 25 * 9 = 30. The overlay
					// fades out but never quite reaches 0.
					short alpha = (short)(255 - 255 / animationStepsTotal * (animationStepCurrent - 1));
					DrawUtility.DrawImage(pe.Graphics, animationImage, alpha, destRectCollapse, srcRectCollapse, destRectCollapse, null, false);
					break;
				}

				case AnimationTypes.ExplorerBarExpand:
				{
					// Since we need to paint both the control and animation bitmap, we first paint the control, but later
					// will need to ignore another paint event.
					if (animationIgnoreNextPaint)
					{
						// This is the same one-shot skip as for collapse. The flag is reset here
						// so later paints continue the animation.
						animationIgnoreNextPaint = false;
						return;
					}
					if (animationImage == null)
						return;

					int collapsedExpandHeight = AnimatedExplorerBarStyleGroupHeight;
					Rectangle srcRectExpand = new Rectangle(new Point(0, animationRect.Height - collapsedExpandHeight), new Size(animationRect.Width, collapsedExpandHeight));
					Rectangle destRectExpand = new Rectangle(animationRect.Location, new Size(animationRect.Width, collapsedExpandHeight));

					// This is the same delta bookkeeping as for collapse, but with the sign
					// reversed so that the following groups move down as the group grows.
					int offsetdist = collapsedExpandHeight - animationLastGroupHeight;
					animationLastGroupHeight = collapsedExpandHeight;

					// move positions of the next groups below the current one
					for (int i = AnimationGroup.Index + 1; i < this.Groups.Count; i++)
					{
						if (this.Groups[i].UIElement != null)
						{
							this.Groups[i].UIElement.Offset(0, offsetdist , true);
							if (this.Groups[i].IsControlContainer && this.Groups[i].Container != null && this.Groups[i].Expanded)
							{
								Point loc = this.Groups[i].Container.Location;
								this.Groups[i].Container.Location = new Point( loc.X, loc.Y+offsetdist );
							}
						}
					}
					this.ControlUIElement.Draw( pe.Graphics, pe.ClipRectangle, ! this.GetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer), this.AlphaBlendMode );
					
					// This is the mirror of the collapse fade. With 10 total steps each step adds
					// 25, so step 1 gives 25 and step 10 gives 250. The overlay fades in towards,
					// but short of, 255.
					short alphaExpand = (short)(255 / animationStepsTotal * animationStepCurrent);
					DrawUtility.DrawImage(pe.Graphics, animationImage, alphaExpand, destRectExpand, srcRectExpand, destRectExpand, null, false);
					break;
				}
				case AnimationTypes.None:
					return;
			}
		}

		private void SetAnimationImage(UltraExplorerBarGroup group)
		{
			// Will paint item area.
			ItemAreaOuterUIElement animationElement = group.UIElement.GetDescendant(typeof(ItemAreaOuterUIElement)) as ItemAreaOuterUIElement;
			if (animationElement != null)
			{
				// JJD 2/6/02 - UWE21
				// Don't try to create a bitmap of the animation 
				// element if the size is zero.
				if ( animationElement.Rect.Width > 0 && animationElement.Rect.Height > 0 )
				{
					Graphics g = null;
					// Prepare image to offset items for easier painting of item area.
					this.animationImage = new Bitmap(animationElement.Rect.Size.Width, animationElement.Rect.Size.Height);
					g = Graphics.FromImage(this.animationImage);
					g.TranslateTransform(-animationElement.Rect.Left, -animationElement.Rect.Top);
					// The rendering origin is shifted by the same amount so that brushes and
					// hatches line up with how they look on the control.
					g.RenderingOrigin = new Point(-animationElement.Rect.Left, -animationElement.Rect.Top);

					animationElement.Draw(g, new Rectangle(animationElement.Rect.Location, animationElement.Rect.Size), false, this.AlphaBlendMode);

					g.Dispose();
				}
			}
		}

		private void SetVisibleStatusOfContainedControls(bool visible)
		{
			foreach (System.Windows.Forms.Control c in this.Controls)
			{
				// Only child controls derived from UltraControlBase are shown or hidden. Other
				// hosted controls keep their own visibility.
				if (c is UltraControlBase)
					c.Visible = visible;
			}
		}		
	
		#endregion Animation Code

		#region Context Menus related code

		/// <summary>
		/// The menu is built on first use and reused afterwards. Its entries are refreshed on each
		/// showing rather than rebuilt.
		/// </summary>
		internal Infragistics.Win.IGControls.IGContextMenu GroupHeaderContextMenu
		{
			get 
			{
				if (this.groupHeaderContextMenu == null)
				{
					this.groupHeaderContextMenu = new Infragistics.Win.IGControls.IGContextMenu();
					this.PopuplateGroupMenuWithStandardItems( this.groupHeaderContextMenu );
				}
				return this.groupHeaderContextMenu;
			}
		}

		internal Infragistics.Win.IGControls.IGContextMenu GroupItemAreaContextMenu
		{
			get 
			{
				if (this.groupItemAreaContextMenu == null)
				{
					this.groupItemAreaContextMenu = new Infragistics.Win.IGControls.IGContextMenu();
					this.PopuplateGroupMenuWithStandardItems( this.groupItemAreaContextMenu );
				}
				return this.groupItemAreaContextMenu;
			}
		}

		internal Infragistics.Win.IGControls.IGContextMenu ItemContextMenu
		{
			get 
			{
				if (this.itemContextMenu == null)
				{
					this.itemContextMenu = new Infragistics.Win.IGControls.IGContextMenu();

					System.Windows.Forms.MenuItem mi = null;
					mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_RemoveItem"), new System.EventHandler(this.OnContextMenuRemoveItem));
					// MergeOrder is used as an identifier. The prepare code finds each entry by
					// this value, not by its position or text.
					mi.MergeOrder = REMOVEITEM_MENUITEM_ID;
					this.itemContextMenu.MenuItems.Add ( mi );

					mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_RenameItem"), new System.EventHandler(this.OnContextMenuRenameItem) );
					mi.MergeOrder = RENAMEITEM_MENUITEM_ID;
					this.itemContextMenu.MenuItems.Add ( mi );
				}
				return this.itemContextMenu;
			}
		}

		internal UltraExplorerBarGroup LastContextMenuGroup
		{
			get
			{
				// JJD 12/11/01
				// Automatically reset the last group if it is no longer
				// enabled ( i.e. EnabledResolved == false )
				if ( this.lastContextMenuGroup != null  &&
					 this.lastContextMenuGroup.EnabledResolved == false )
					 this.lastContextMenuGroup = null;

				return this.lastContextMenuGroup;
			}
			set
			{
				this.lastContextMenuGroup = value;
			}
		}

		internal UltraExplorerBarItem LastContextMenuItem
		{
			get
			{
				// JJD 12/11/01
				// Automatically reset the last item if it is no longer
				// enabled
				if ( this.lastContextMenuItem != null  &&
					 this.lastContextMenuItem.SettingsResolved.Enabled == false )
					 this.lastContextMenuItem = null;

				return this.lastContextMenuItem;
			}
			set
			{
				this.lastContextMenuItem = value;
			}
		}

		protected void OnContextMenuAddGroup(object sender, System.EventArgs e)
		{
			UltraExplorerBarGroup group = this.Groups.Add();

			if ( group != null )
			{
				group.EnsureGroupInView();
			}
		}

		protected void OnContextMenuRemoveGroup(object sender, System.EventArgs e)
		{
			// The group may have been removed since the menu was shown. IndexOf guards against
			// acting on a group that is no longer in the collection.
			if ( LastContextMenuGroup != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				// The default button is No (Button2), so pressing Enter does not remove the group.
				DialogResult result = MessageBox.Show( this, Infragistics.Shared.SR.GetString("ConfirmGroupRemove",LastContextMenuGroup.Text ), Infragistics.Shared.SR.GetString("ConfirmGroupRemoveTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2 );

				if (DialogResult.Yes == result )
				{
					this.Groups.Remove( LastContextMenuGroup );
					// Removing a group changes which groups are visible, so the visible list and
					// the child elements are both marked for rebuilding.
					this.VisibleGroupsManager.VisibleGroupsDirty = true;

					if (UIElement != null)
						this.UIElement.DirtyChildElements(true);
				}		 
			}
		}

		protected void OnContextMenuRenameGroup(object sender, System.EventArgs e)
		{
			if ( LastContextMenuGroup != null &&
				 LastContextMenuGroup.ExplorerBar != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				LastContextMenuGroup.Rename ( );
			}
		}

		protected void OnContextMenuAddItem(object sender, System.EventArgs e)
		{
			if ( LastContextMenuGroup != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				UltraExplorerBarItem item = LastContextMenuGroup.Items.Add ( );

				if ( item != null )
					item.EnsureItemInView( true );
			}
		}

		protected void OnContextMenuSmallImages(object sender, System.EventArgs e)
		{
			if ( LastContextMenuGroup != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				System.Windows.Forms.MenuItem mi = sender as System.Windows.Forms.MenuItem;

				// Choosing the style that is already checked does nothing. The handler only sets a
				// style when the clicked entry was unchecked.
				if ( mi != null && mi.Checked == false )
					this.LastContextMenuGroup.Settings.Style = GroupStyle.SmallImages;
			}
		}

		protected void OnContextMenuSmallImagesWithText(object sender, System.EventArgs e)
		{
			if ( LastContextMenuGroup != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				System.Windows.Forms.MenuItem mi = sender as System.Windows.Forms.MenuItem;

				if ( mi != null && mi.Checked == false )
					this.LastContextMenuGroup.Settings.Style = GroupStyle.SmallImagesWithText;
			}
		}

		protected void OnContextMenuLargeImages(object sender, System.EventArgs e)
		{
			if ( LastContextMenuGroup != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				System.Windows.Forms.MenuItem mi = sender as System.Windows.Forms.MenuItem;

				if ( mi != null && mi.Checked == false )
					this.LastContextMenuGroup.Settings.Style = GroupStyle.LargeImages;
			}
		}

		protected void OnContextMenuLargeImagesWithText(object sender, System.EventArgs e)
		{
			if ( LastContextMenuGroup != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				System.Windows.Forms.MenuItem mi = sender as System.Windows.Forms.MenuItem;

				if ( mi != null && mi.Checked == false )
					this.LastContextMenuGroup.Settings.Style = GroupStyle.LargeImagesWithText;
			}
		}

		protected void OnContextMenuLargeImagesWithTextBelow(object sender, System.EventArgs e)
		{
			if ( LastContextMenuGroup != null &&
				 this.Groups.IndexOf( LastContextMenuGroup ) > -1 )
			{
				System.Windows.Forms.MenuItem mi = sender as System.Windows.Forms.MenuItem;

				if ( mi != null && mi.Checked == false )
					this.LastContextMenuGroup.Settings.Style = GroupStyle.LargeImagesWithTextBelow;
			}
		}

		protected void OnContextMenuRemoveItem(object sender, System.EventArgs e)
		{
			if ( LastContextMenuItem != null && 
				 LastContextMenuItem.ExplorerBar != null )
			{
				DialogResult result = MessageBox.Show( this, Infragistics.Shared.SR.GetString("ConfirmItemRemove", LastContextMenuItem.Text ), Infragistics.Shared.SR.GetString("ConfirmItemRemoveTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2 );

				if (DialogResult.Yes == result )
				{
					LastContextMenuItem.Group.Items.Remove( LastContextMenuItem );
				}		
			}
		}

		protected void OnContextMenuRenameItem(object sender, System.EventArgs e)
		{
			if ( LastContextMenuItem != null && 
				LastContextMenuItem.ExplorerBar != null )
			{
				LastContextMenuItem.Rename();
			}
		}

		internal Infragistics.Win.IGControls.IGContextMenu OtherContextMenu
		{
			get 
			{
				if (this.otherContextMenu == null)
				{
					this.otherContextMenu = new Infragistics.Win.IGControls.IGContextMenu();

					System.Windows.Forms.MenuItem mi = null;
					mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_AddGroup"), new System.EventHandler(this.OnContextMenuAddGroup));
					mi.MergeOrder = ADDGROUP_MENUITEM_ID;
					this.otherContextMenu.MenuItems.Add( mi );
				}
				return this.otherContextMenu;
			}
		}

		private void PopuplateGroupMenuWithStandardItems( System.Windows.Forms.ContextMenu contextMenu )
		{
			System.Windows.Forms.MenuItem mi = null;
			
			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_AddGroup"), new System.EventHandler(this.OnContextMenuAddGroup));
			mi.MergeOrder = ADDGROUP_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_RemoveGroup"), new System.EventHandler(this.OnContextMenuRemoveGroup));
			mi.MergeOrder = REMOVEGROUP_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_RenameGroup"), new System.EventHandler(this.OnContextMenuRenameGroup));
			mi.MergeOrder = RENAMEGROUP_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			// Separators get no MergeOrder ID, so none of the enable or check rules in the prepare
			// code apply to them.
			mi = new Infragistics.Win.IGControls.IGMenuItem("-" );
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_AddItem"), new System.EventHandler(this.OnContextMenuAddItem));
			mi.MergeOrder = ADDITEM_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem("-" );
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_SmallImages"), new System.EventHandler(this.OnContextMenuSmallImages));
			mi.MergeOrder = SMALLIMAGES_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_SmallImagesWithText"), new System.EventHandler(this.OnContextMenuSmallImagesWithText));
			mi.MergeOrder = SMALLIMAGESWITHTEXT_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_LargeImages"), new System.EventHandler(this.OnContextMenuLargeImages));
			mi.MergeOrder = LARGEIMAGES_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_LargeImagesWithText"), new System.EventHandler(this.OnContextMenuLargeImagesWithText));
			mi.MergeOrder = LARGEIMAGESWITHTEXT_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );

			mi = new Infragistics.Win.IGControls.IGMenuItem( Infragistics.Shared.SR.GetString("ContextMenu_LargeImagesWithTextBelow"), new System.EventHandler(this.OnContextMenuLargeImagesWithTextBelow));
			mi.MergeOrder = LARGEIMAGESWITHTEXTBELOW_MENUITEM_ID;
			contextMenu.MenuItems.Add ( mi );



		}

		private void PrepareGroupContextMenuEntries( System.Windows.Forms.ContextMenu groupContextMenu )
		{
			// JJD 12/10/01 
			// Initialize the enabled and checked state of each menu item
			foreach (System.Windows.Forms.MenuItem mi in groupContextMenu.MenuItems)
			{
				// The checks are independent ifs and not else-ifs. A style entry is both enabled
				// or disabled here and then checked or unchecked below.
				if ( mi.MergeOrder == REMOVEGROUP_MENUITEM_ID )
					mi.Enabled = this.LastContextMenuGroup != null && this.LastContextMenuGroup.IsInEditMode == false;
				if ( mi.MergeOrder == RENAMEGROUP_MENUITEM_ID )
					mi.Enabled = this.LastContextMenuGroup != null && this.LastContextMenuGroup.SettingsResolved.AllowEdit && this.LastContextMenuGroup.IsInEditMode == false;
				if ( mi.MergeOrder == ADDITEM_MENUITEM_ID ||
					 mi.MergeOrder == SMALLIMAGES_MENUITEM_ID ||
					 mi.MergeOrder == SMALLIMAGESWITHTEXT_MENUITEM_ID ||
					 mi.MergeOrder == LARGEIMAGES_MENUITEM_ID ||
					 mi.MergeOrder == LARGEIMAGESWITHTEXT_MENUITEM_ID ||
					 mi.MergeOrder == LARGEIMAGESWITHTEXTBELOW_MENUITEM_ID )
					mi.Enabled = this.LastContextMenuGroup != null && this.LastContextMenuGroup.IsControlContainer == false;

				// set the checked state of the style menu items
				if ( mi.MergeOrder == SMALLIMAGES_MENUITEM_ID )
					mi.Checked = this.LastContextMenuGroup != null && this.LastContextMenuGroup.SettingsResolved.Style == GroupStyle.SmallImages;
				else if ( mi.MergeOrder == SMALLIMAGESWITHTEXT_MENUITEM_ID )
					mi.Checked = this.LastContextMenuGroup != null && this.LastContextMenuGroup.SettingsResolved.Style == GroupStyle.SmallImagesWithText;
				else if ( mi.MergeOrder == LARGEIMAGES_MENUITEM_ID )
					mi.Checked = this.LastContextMenuGroup != null && this.LastContextMenuGroup.SettingsResolved.Style == GroupStyle.LargeImages;
				else if ( mi.MergeOrder == LARGEIMAGESWITHTEXT_MENUITEM_ID )
					mi.Checked = this.LastContextMenuGroup != null && this.LastContextMenuGroup.SettingsResolved.Style == GroupStyle.LargeImagesWithText;
				else if ( mi.MergeOrder == LARGEIMAGESWITHTEXTBELOW_MENUITEM_ID )
					mi.Checked = this.LastContextMenuGroup != null && this.LastContextMenuGroup.SettingsResolved.Style == GroupStyle.LargeImagesWithTextBelow;

			}
		}


		private void ShowGroupContextMenuHelper( Infragistics.Win.IGControls.IGContextMenu groupContextMenu, UltraExplorerBarGroup group, ClickArea clickArea )
		{
			if ( ! this.ShouldDisplayDefaultContextMenu )
				return;

			// This tells event handlers whether the user assigned a ContextMenu of their own, as
			// opposed to the placeholder menu marked by dummyContextMenuIsSet.
			bool dispatchedContextMenuOverride = this.ContextMenu != null && ! this.dummyContextMenuIsSet;

			CancelableContextMenuInitializingEventArgs e = new CancelableContextMenuInitializingEventArgs ( groupContextMenu, clickArea, dispatchedContextMenuOverride, group, null );
			this.FireEvent( UltraExplorerBarEventIds.ContextMenuInitializing, e );

			if ( e.Cancel == false )
			{
				// The target group is recorded before the menu is shown. The menu handlers act on
				// LastContextMenuGroup, not on the sender.
				LastContextMenuGroup = group;
				LastContextMenuItem = null;

				if ( e.ContextMenu != null )
				{
					// AS - 11/29/01
					// Added check to make sure the context menu used
					// is the same as computed via the event. We don't want to prepare
					// the group context menu entries if the context menu was replaced.
					//
					if (e.ContextMenu == groupContextMenu)
						this.PrepareGroupContextMenuEntries( e.ContextMenu );

					// AS - 12/14/01
					// Check to see if any of the items are enabled and
					// don't pop up a context menu if not.
					//
					bool itemEnabled = false;
					// A menu with no enabled entry is not shown at all.
					foreach( MenuItem item in e.ContextMenu.MenuItems )
					{
						if (item.Enabled)
						{
							itemEnabled = true;
							break;
						}
					}

					if (itemEnabled)
					{
						VerifyDefaultContextMenusStyle();

						e.ContextMenu.Show( this, this.PointToClient( Control.MousePosition ) );
					}
				}
			}
		}

		internal void ShowGroupHeaderContextMenu ( UltraExplorerBarGroup group, ClickArea clickArea )
		{
			this.ShowGroupContextMenuHelper( this.GroupHeaderContextMenu, group, clickArea );
		}

		internal void ShowGroupItemAreaContextMenu ( UltraExplorerBarGroup group )
		{
			this.ShowGroupContextMenuHelper( this.GroupItemAreaContextMenu, group, ClickArea.GroupItemArea );
		}

		internal void ShowItemContextMenu( UltraExplorerBarItem item )
		{
			if ( ! this.ShouldDisplayDefaultContextMenu )
				return;

			bool dispatchedContextMenuOverride = this.ContextMenu != null && ! this.dummyContextMenuIsSet;

			CancelableContextMenuInitializingEventArgs e = new CancelableContextMenuInitializingEventArgs ( this.ItemContextMenu, ClickArea.Item, dispatchedContextMenuOverride, null, item );
			this.FireEvent( UltraExplorerBarEventIds.ContextMenuInitializing, e );

			if ( e.Cancel == false )
			{
				// The group is cleared so that group handlers cannot act on a group while the item
				// menu is open.
				LastContextMenuGroup = null;
				LastContextMenuItem = item;

				if ( e.ContextMenu != null )
				{
					// AS - 11/29/01
					// Added check to make sure the context menu used
					// is the same as computed via the event. We don't want to prepare
					// the item context menu entries if the context menu was replaced.
					//
					if (e.ContextMenu == this.ItemContextMenu)
					{
						// JJD 12/10/01
						// Move logic for preparing menu items (enabling, checking etc.)
						// to this function.
						foreach (System.Windows.Forms.MenuItem mi in e.ContextMenu.MenuItems)
						{
							if ( mi.MergeOrder == REMOVEITEM_MENUITEM_ID )
								mi.Enabled = LastContextMenuItem != null && LastContextMenuItem.IsInEditMode == false;
							if ( mi.MergeOrder == RENAMEITEM_MENUITEM_ID )
								mi.Enabled = LastContextMenuItem != null && LastContextMenuItem.SettingsResolved.AllowEdit && LastContextMenuItem.SettingsResolved.Style != ItemStyle.Separator && LastContextMenuItem.IsInEditMode == false;
						}
					}

					// AS - 12/14/01
					// Check to see if any of the items are enabled and
					// don't pop up a context menu if not.
					//
					bool itemEnabled = false;
					foreach( MenuItem item2 in e.ContextMenu.MenuItems )
					{
						if (item2.Enabled)
						{
							itemEnabled = true;
							break;
						}
					}

					if (itemEnabled)
					{
						VerifyDefaultContextMenusStyle();

						e.ContextMenu.Show( this, this.PointToClient( Control.MousePosition ) );
					}
				}
			}
		}

		internal void ShowOtherContextMenu( )
		{
			if ( ! this.ShouldDisplayDefaultContextMenu )
				return;

			bool dispatchedContextMenuOverride = this.ContextMenu != null && ! this.dummyContextMenuIsSet;

			CancelableContextMenuInitializingEventArgs e = new CancelableContextMenuInitializingEventArgs ( this.OtherContextMenu, ClickArea.Other, dispatchedContextMenuOverride, null, null );
			this.FireEvent( UltraExplorerBarEventIds.ContextMenuInitializing, e );

			if ( e.Cancel == false && e.ContextMenu != null )
			{
				// AS - 12/14/01
				// Check to see if any of the items are enabled and
				// don't pop up a context menu if not.
				//
				bool itemEnabled = false;
				foreach( MenuItem item in e.ContextMenu.MenuItems )
				{
					if (item.Enabled)
					{
						itemEnabled = true;
						break;
					}
				}

				if (itemEnabled)
				{
					VerifyDefaultContextMenusStyle();

					e.ContextMenu.Show( this, this.PointToClient( Control.MousePosition ) );
				}
			}
		}
		#endregion Context Menus related code

		#region SCROLLBARS related code

		protected ScrollEventHandler ScrollHandler
		{
			get
			{
				if ( null == this.scrollHandler )
					this.scrollHandler = new ScrollEventHandler( this.OnScroll );

				return this.scrollHandler;
			}
		}

		protected EventHandler ScrollValueChangedHandler
		{
			get
			{
				if ( null == this.scrollValueChangedHandler )
					this.scrollValueChangedHandler = new EventHandler( this.OnScrollValueChanged );

				return this.scrollValueChangedHandler;
			}
		}

		protected void OnScrollValueChanged( object sender, System.EventArgs args )
		{

		}

		protected void OnScroll( object sender, ScrollEventArgs args )
		{
			// The scroll position follows the new scroll bar value for every kind of scroll event,
			// including those raised while the thumb is being dragged.
			this.ScrollPosition = args.NewValue;
		}

		#endregion SCROLLBARS related code

		#region ImageListProvide Interface Implementation

		System.Windows.Forms.ImageList IImageListProvider.ImageList
		{
			get
			{
				// The small list is preferred only when it holds at least one image. Otherwise the
				// large list is returned, which may be null.
				if ( this.imageListSmall != null && this.imageListSmall.Images.Count > 0 )
					return this.imageListSmall;

				return this.imageListLarge;
			}
		}
		#endregion ImageListProvide Interface

		#region ISupportInitialize Implementation

		void System.ComponentModel.ISupportInitialize.BeginInit()
		{
			isInitializing = true;
			this.OnBeginInit();
		}

		void System.ComponentModel.ISupportInitialize.EndInit()
		{
			// The initializing flag is cleared before the groups resolve their container controls,
			// so that work runs as normal and is not deferred.
			isInitializing = false;

			// initialize each group's containing control in case it was
			// loaded from a file ( the control reference was saved as string )
			foreach ( UltraExplorerBarGroup group in this.Groups )
				group.InitializeContainerControl();

			// JJD 12/11/01
			// if in design mode tell the menumanager to enable/disable its
			// verbs based on the lastContextMenuRelatedItem item
			//
			if (this.DesignMode)
			{
				this.ContextMenuManager.SetVerbsEnabledStatus ();
			}

			// AS 11/26/02
			// Don't set ControlStyles.Selectable to false unless we are in 
			// position to replace it with ControlStyles.StandardClick|ControlStyles.StandardDoubleClick
			// at run-time.
			//
			this.VerifySelectableControlStyleSetting();

			// MRS 5/25/05 - BR03970 - Inheritance
			// Need to do another check for inherited instances. We'll probably be doing
			// this anyway once our inheritance support is completed.
			if(this.DesignMode)
			{
				System.ComponentModel.InheritanceAttribute attr = Utilities.GetInheritanceAttribute(this);
				
				// On an inherited designer instance the Margins are always serialized, even when
				// they equal the defaults.
				this.Margins.ForceSerialization = attr != null && attr.InheritanceLevel == System.ComponentModel.InheritanceLevel.Inherited;
			}

			this.OnEndInit();
		}
		#endregion ISupportInitialize Implementation

		#region ICodeDomSerializable Members

		void Infragistics.Shared.Serialization.ICodeDomSerializable.BeforeSerialize(Infragistics.Shared.Serialization.CodeDomSerializationInfo serializationInfo)
		{
		}

		void Infragistics.Shared.Serialization.ICodeDomSerializable.AfterSerialize(Infragistics.Shared.Serialization.CodeDomSerializationInfo serializationInfo)
		{
		}

		void Infragistics.Shared.Serialization.ICodeDomSerializable.AfterDeserialize(IDesignerSerializationManager manager)
		{
		}

		// MRS v7.2, Document Exlorer/Viewer
		#region ICodeDomSerializableEX Members

		void Infragistics.Shared.Serialization.ICodeDomSerializableEX.AfterDeserializationCompleted(IDesignerSerializationManager manager)
		{
			// SSP 5/18/07 BR22815
			// In Visual Studio 2005 when we serialize an ultra grid, we have to hook up deserialized
			// objects and also pull out the designer proprties from CodeTypeDeclaration. In VS 2003
			// we don't. Therefore added this if block back in.
			// 
			if ( manager.GetType().FullName == "Microsoft.VisualStudio.Designer.Serialization.UndoManager" )
				this.HookupDeserializedObjects();
		}

		void Infragistics.Shared.Serialization.ICodeDomSerializableEX.AfterSerializationCompleted(IDesignerSerializationManager manager)
		{
		}
		#endregion

		#endregion ICodeDomSerializable Members

	}
}
