namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// Returns a set of properties for an item with specified values resolved to the inherited (or
	/// default) values where they are not explicitly set.
	/// </summary>
    public class UltraExplorerBarItemSettingsResolved
	{
		#region Member Variables

		/// <summary>
		/// The item is the only state held. Every property re-reads the item, its group and the
		/// control on each call, so a change at any level shows up at once.
		/// </summary>
		private UltraExplorerBarItem item				 = null;

		#endregion Member Variables

		#region Constructor
		/// <summary>
		/// The item's own settings are always read. Its group is read only once the item has a
		/// control.
		/// </summary>
		public UltraExplorerBarItemSettingsResolved(UltraExplorerBarItem item)
		{
			this.item = item;
		}
		#endregion Constructor

		#region Properties

        #region AllowDragCopy

		/// <summary>
		/// Gets a value indicating how the item can be dropped.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.AllowDragCopy"/>
		/// <seealso cref="UltraExplorerBarItem.DragDropCopy"/>
		/// <seealso cref="UltraExplorerBar.DragDropItem"/>
		/// <seealso cref="AllowDragMove"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.AllowDrag"/>
		/// <seealso cref="AllowDragCopy"/>
		public ItemDragStyle AllowDragCopy
		{
			// Design mode overrides every level. Otherwise the first non-Default value wins, read
			// from the item, then the group's item settings, then the control's item settings.
			get
			{
				if (this.item.ExplorerBar != null && this.item.ExplorerBar.IsDesignMode)
					return ItemDragStyle.WithinAndAcrossGroups;

				ItemDragStyle result = this.item.Settings.AllowDragCopy;

				// Without a control only the item's own setting counts, and an unset value means
				// WithinAndAcrossGroups. The label and separator rule below does not apply here.
				if (this.item.ExplorerBar == null)
				{
					if (result != ItemDragStyle.Default)
						return result;

					return ItemDragStyle.WithinAndAcrossGroups;
				}

				if (result != ItemDragStyle.Default)
					return result;

				result = this.item.Group.ItemSettings.AllowDragCopy;
				if (result != ItemDragStyle.Default)
					return result;

				result = this.item.ExplorerBar.ItemSettings.AllowDragCopy;
				if (result != ItemDragStyle.Default)
					return result;

				// Reached only when every level is Default. Labels and separators then get no
				// dragging, but an explicit value at any level still lets them be dragged.
				if (this.Style == ItemStyle.Label || this.Style == ItemStyle.Separator)
					return ItemDragStyle.None; 

				return ItemDragStyle.WithinAndAcrossGroups;
			}
		}

		#endregion AllowDragCopy

		#region AllowDragMove

		/// <summary>
		/// Gets a value indicating how the item can be dragged.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.AllowDragMove"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.AllowDrag"/>
		/// <seealso cref="AllowDragCopy"/>
		public ItemDragStyle AllowDragMove
		{
			// Same resolution order and defaults as AllowDragCopy.
			get
			{
				if (this.item.ExplorerBar != null && this.item.ExplorerBar.IsDesignMode)
					return ItemDragStyle.WithinAndAcrossGroups;

				ItemDragStyle result = this.item.Settings.AllowDragMove;

				if (this.item.ExplorerBar == null)
				{
					if (result != ItemDragStyle.Default)
						return result;

					return ItemDragStyle.WithinAndAcrossGroups;
				}

				if (result != ItemDragStyle.Default)
					return result;

				result = this.item.Group.ItemSettings.AllowDragMove;
				if (result != ItemDragStyle.Default)
					return result;

				result = this.item.ExplorerBar.ItemSettings.AllowDragMove;
				if (result != ItemDragStyle.Default)
					return result;

				if (this.Style == ItemStyle.Label || this.Style == ItemStyle.Separator)
					return ItemDragStyle.None; 

				return ItemDragStyle.WithinAndAcrossGroups;
			}
		}

        #endregion AllowDragMove

        #region Enabled

		/// <summary>
		/// Gets a value indicating if the item can be selected and/or clicked
		/// </summary>
        public bool Enabled
        {
            // Without a control, anything but False resolves to true. With a control, design mode
            // always gives true.
            get
            {
                DefaultableBoolean val = this.item.Settings.Enabled;

                if (this.item.ExplorerBar == null)
                {
                    if (val != DefaultableBoolean.False)
                        return true;
                    else
                        return false;
                }

                if (this.item.ExplorerBar.IsDesignMode)
                    return true;

                // A disabled group overrides even an explicit True on the item, so this check has
                // to stay ahead of the switch.
                if (this.item.Group != null && this.item.Group.EnabledResolved == false)
                    return false;

                switch (val)
                {
                    case DefaultableBoolean.True:
                        return true;
                    case DefaultableBoolean.False:
                        return false;
                    default:
                        // Use a utility function to resolve the setting
                        return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.item.Group.ItemSettings.Enabled,
                                this.item.ExplorerBar.ItemSettings.Enabled, true);
                }
            }
        }

        #endregion Enabled

        #region Height
		/// <summary>
		/// Gets the height of the item.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.Height"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.ItemHeight"/>
        public int Height
        {
            get
            {
                // check to see if this is a special display type
                if (this.item.IsDisplayingImagesOnly)
                {
                    // In an images-only display, buttons, state buttons and vertical separators
                    // always take the metrics height and ignore every Height setting.
                    if (this.item.SettingsResolved.Style == ItemStyle.Button
                        || this.item.SettingsResolved.Style == ItemStyle.StateButton
                        || (this.item.SettingsResolved.Style == ItemStyle.Separator
                            && this.item.SettingsResolved.SeparatorStyle == SeparatorStyle.Vertical))
                        return this.item.ExplorerBar.Metrics.Item.GetHeight(this.item);
                }

                if (this.item.ExplorerBar == null)
                    return 0;

                // -1 means nothing found yet, while 0 at any level means unset. So an explicit
                // height of 0 cannot be expressed.
                int itemRet, resolvedHeight = -1;

                // check the item explicitly
                itemRet = this.item.Settings.Height;
                if (itemRet != 0)
                    resolvedHeight = itemRet;

                // check the group
                itemRet = this.item.Group.ItemSettings.Height;
                // The -1 test keeps the first non-zero value in item, group, control order. Later
                // levels are still read but never override it.
                if (resolvedHeight == -1 && itemRet != 0)
                    resolvedHeight = itemRet;

                // check the ExplorerBar
                itemRet = this.item.ExplorerBar.ItemSettings.Height;
                if (resolvedHeight == -1 && itemRet != 0)
                    resolvedHeight = itemRet;

                // if not set then use the metrics value
                if (resolvedHeight == -1)
                    return (this.item.ExplorerBar.Metrics.Item.GetHeight(this.item));

                int heightFromMetrics = this.item.ExplorerBar.Metrics.Item.GetHeight(this.item);

                // An explicit height below the metrics height is raised only for wrapping text
                // with MaxLines above 1. For example, Height 16 with a metrics height of 34 gives
                // 34 for wrapped text, but 16 for single-line text.
                if (this.MaxLines > 1 
					&& this.item.TextRequiresMultipleLines && resolvedHeight < heightFromMetrics)
					return heightFromMetrics;

                return resolvedHeight;
            }
        }
		#endregion Height

		#region HotTrackBorderStyle

        /// <summary>
		/// Obtains a value that determines the <see cref="UIElementBorderStyle"/> that is used when 
		/// drawing the hot track appearance.
		/// </summary>
		public UIElementBorderStyle HotTrackBorderStyle
		{
            get
			{
                return GetHotTrackBorderStyle(false);
			}
		}

        // Gets the hot track border style, optionally ignoring the enabled state of the item.
        internal UIElementBorderStyle GetHotTrackBorderStyle(bool ignoredEnabledState)
        {
            // Disabled items get no hot-track border unless the caller asks to ignore the enabled
            // state.
            if (ignoredEnabledState == false && this.Enabled == false)
                return UIElementBorderStyle.None;

			UIElementBorderStyle val = this.item.Settings.HotTrackBorderStyle;

			if (this.item.ExplorerBar == null)
			{
				if (val != UIElementBorderStyle.Default)
					return val;

				return UIElementBorderStyle.Solid;
			}

			if (val != UIElementBorderStyle.Default)
				return val;

			val = this.item.Group.ItemSettings.HotTrackBorderStyle;
			if (val != UIElementBorderStyle.Default)
				return val;

			val = this.item.ExplorerBar.ItemSettings.HotTrackBorderStyle;
			if (val != UIElementBorderStyle.Default)
				return val;

			// Seps and labels shouldn't have borders show in any style
			if ( item.IsSeparatorStyle || item.IsLabelStyle )
				return UIElementBorderStyle.None;

			// With nothing set, the XP view style always uses Solid. Only the other view styles
			// vary with the item state below.
			if (this.item.ExplorerBar.IsViewStyleXP)
				return UIElementBorderStyle.Solid;

            // This is the global mouse button state, not event data. A Button item therefore gets
            // InsetSoft whenever the left button is down, wherever the mouse is.
            bool downstate = (System.Windows.Forms.Control.MouseButtons & System.Windows.Forms.MouseButtons.Left) == System.Windows.Forms.MouseButtons.Left; 

			// Checked State buttons
			if ( (item.IsStateButtonStyle && item.Checked) ||
				 // Or is a mouse down button
				 (item.IsButtonStyle && downstate != false ) )
			{
				return UIElementBorderStyle.InsetSoft;
			}

			// all other items
			return UIElementBorderStyle.RaisedSoft;
        }
		#endregion HotTrackBorderStyle

		#region HotTrackStyle

		/// <summary>
		/// Gets a value indicating whether the item will change the way it is shown when the <see cref="MousePosition"/> is over the item.
		/// </summary>
		/// <seealso cref="HotTracking"/>
        public ItemHotTrackStyle HotTrackStyle
        {
            get
            {
				ItemHotTrackStyle val = this.item.Settings.HotTrackStyle;

				if (this.item.ExplorerBar == null)
				{
					if (val != ItemHotTrackStyle.Default)
						return val;

                    // Without a control an unset style means NoHighlight. With one, the final
                    // default comes from GetDefaultItemHotTrackStyle.
                    return ItemHotTrackStyle.NoHighlight;
				}

				if (val != ItemHotTrackStyle.Default)
					return val;

				val = this.item.Group.ItemSettings.HotTrackStyle;
				if (val != ItemHotTrackStyle.Default)
					return val;

				val = this.item.ExplorerBar.ItemSettings.HotTrackStyle;
				if (val != ItemHotTrackStyle.Default)
					return val;

				return UltraExplorerBarUtility.GetDefaultItemHotTrackStyle(this.item);
            }
		}

		#endregion HotTrackStyle

		#region Indent

		/// <summary>
		/// Gets the indentation of the item in pixels.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.Indent"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.Indent"/>
		/// <seealso cref="UltraExplorerBarSettings.Indent"/>
        public int Indent
        {
            get
            {
                // Here -1 means unset, unlike Height and MaxLines which use 0, so an explicit
                // indent of 0 is kept.
                int itemRet, resolvedValue;

                // check the item level
                itemRet = this.item.Settings.Indent;
                resolvedValue = itemRet;

                // Without a control the result is 0 even when the item sets an indent.
                if (this.item.ExplorerBar == null)
                    return 0;

                if (resolvedValue != -1)
                    return resolvedValue;

                // check the group level
                itemRet = this.item.Group.ItemSettings.Indent;
                resolvedValue = itemRet;

                if (resolvedValue != -1)
                    return resolvedValue;

                // check the explorer bar level
                itemRet = this.item.ExplorerBar.ItemSettings.Indent;
                resolvedValue = itemRet;

                if (resolvedValue != -1)
                    return resolvedValue;

                // otherwise ask the metrics object for the default width
                return this.item.ExplorerBar.Metrics.Item.GetDefaultIndentation(this.item);
            }
		}

		#endregion Indent

        #region Style
		/// <summary>
		/// Gets a value indicating the look of the item
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.Style"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.ItemStyle"/>
		/// <seealso cref="UltraExplorerBarSettings.ItemStyle"/>
        public ItemStyle Style
        {
            get
            {
				ItemStyle val = this.item.Settings.Style;

                if ( this.item.ExplorerBar == null )
                {
                    if (val != ItemStyle.Default)
                        return val;
                    
                    // Return a default value
                    return UltraExplorerBarUtility.GetDefaultItemStyle(this.item);
                }

                if (val != ItemStyle.Default)
                    return val;

                // if the value was unset for the item
                // get from the group
				val = this.item.Group.ItemSettings.Style;
				if (val != ItemStyle.Default)
					return val;

				val = this.item.ExplorerBar.ItemSettings.Style;
				if (val != ItemStyle.Default)
					return val;

                // Return a default value
                return UltraExplorerBarUtility.GetDefaultItemStyle(this.item);
            }
        }
        #endregion Style

		#region UseDefaultImage

		/// <summary>
		/// Gets a value indicating if the default image is used if an image has not been set for the item.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.UseDefaultImage"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.UseDefaultItemImage"/>
		/// <seealso cref="UltraExplorerBarSettings.UseDefaultItemImage"/>
        public bool UseDefaultImage
        {
            get
            {
                if (this.item.ExplorerBar == null)
                {
                    if ( this.item.Settings.UseDefaultImage != DefaultableBoolean.False )
                        return true;
                    else
                        return false;
                }

                switch (this.item.Settings.UseDefaultImage)
                {
                    case DefaultableBoolean.True:
                        return true;
                    case DefaultableBoolean.False:
                        return false;
                    default:
                        // Use a utility function to resolve the setting
                        return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.item.Group.ItemSettings.UseDefaultImage,
                            this.item.ExplorerBar.ItemSettings.UseDefaultImage, true);
                }
            }
        }

        #endregion UseDefaultImage

        #region SeparatorStyle

		/// <summary>
		/// Gets a value indicating if a separator item displays a single line or two facing lines
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.SeparatorStyle"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.SeparatorStyle"/>
		/// <seealso cref="UltraExplorerBarSettings.SeparatorStyle"/>
        public SeparatorStyle SeparatorStyle
        {
            get
            {
				SeparatorStyle val = this.item.Settings.SeparatorStyle;

				if (this.item.ExplorerBar == null)
				{
					if (val == SeparatorStyle.Default)
						return SeparatorStyle.Horizontal;

					return val;
				}

				if (val != SeparatorStyle.Default)
					return val;

				val = this.item.Group.ItemSettings.SeparatorStyle;
				if (val != SeparatorStyle.Default)
					return val;

				val = this.item.ExplorerBar.ItemSettings.SeparatorStyle;
				if (val != SeparatorStyle.Default)
					return val;

                // With nothing set, separators run vertically in LargeImages and SmallImages
                // groups and horizontally otherwise. Without a control the default is always
                // Horizontal.
                if (this.item.Group.SettingsResolved.Style == GroupStyle.LargeImages ||
                    this.item.Group.SettingsResolved.Style == GroupStyle.SmallImages)
                    return SeparatorStyle.Vertical;
                else
                    return SeparatorStyle.Horizontal;
            }
        }

        #endregion SeparatorStyle

		#region AllowEdit

		/// <summary>
		/// Gets a value indicating whether the text of the item can be edited at run time.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.AllowEdit"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.AllowItemEdit"/>
		/// <seealso cref="UltraExplorerBarSettings.AllowItemEdit"/>
		public bool AllowEdit
		{
			get
			{
				// Without a control, anything but False allows editing.
				if (this.item.ExplorerBar == null)
				{
					if ( this.item.Settings.AllowEdit != DefaultableBoolean.False )
						return true;
					else
						return false;
				}

				DefaultableBoolean val = this.item.Settings.AllowEdit;

				switch (val)
				{
					case DefaultableBoolean.True:
						return true;
					case DefaultableBoolean.False:
						return false;
					default:
						val = this.item.Group.ItemSettings.AllowEdit;
						switch (val)
						{
							case DefaultableBoolean.True:
								return true;
							case DefaultableBoolean.False:
								return false;
							default:
								val = this.item.ExplorerBar.ItemSettings.AllowEdit;
								switch (val)
								{
									case DefaultableBoolean.True:
										return true;
									case DefaultableBoolean.False:
										return false;
									default:
										// Only when every level is Default: the explorer-bar view
										// style, separators and labels default to not editable,
										// and everything else to editable.
										if ( this.item.ExplorerBar.IsExplorerBarStyle || this.Style == ItemStyle.Separator || this.Style == ItemStyle.Label )
											return false;
										
										return true;
								}						
						}
				}
			}
		}
		#endregion AllowEdit

		#region Editor

		/// <summary>
		/// Gets the <see cref="EmbeddableEditorBase"/> object used to render the item when it is in edit mode.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.Editor"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.ItemEditor"/>
		/// <see cref="UltraExplorerBarSettings.ItemEditor"/>
		public EmbeddableEditorBase Editor
		{
			get
			{
				EmbeddableEditorBase editor = this.item.Settings.Editor;
				// Without a control the result is always null, even if the item has its own
				// editor.
				if ( this.item.ExplorerBar == null )
					return null;;


				if ( editor != null )
					return editor;

				// Retrieve from a control if available
                if (this.item.Settings.EditorControl is IProvidesEmbeddableEditor providesEditor)
					return providesEditor.Editor;


				editor = this.item.Group.ItemSettings.Editor;
				if ( editor != null )
					return editor;


				// Retrieve from a control if available
                if (this.item.Group.ItemSettings.EditorControl is IProvidesEmbeddableEditor groupProvidesEditor)
					return groupProvidesEditor.Editor;
                
				editor = this.item.ExplorerBar.ItemSettings.Editor;
				if ( editor != null )
					return editor;

                // Retrieve from a control if available
                if (this.item.ExplorerBar.ItemSettings.EditorControl is IProvidesEmbeddableEditor defaultProvidesEditor)
                    return defaultProvidesEditor.Editor;

                return this.item.ExplorerBar.DefaultEditor;
            }
		}


		#endregion Editor

		#region HotTracking
		/// <summary>
		/// Returns a value the determines if the item is highlighted when the <see cref="MousePosition"/> is moved over it.
		/// </summary>
		/// <remarks>
		/// <p class="body">A value of <b>True</b> indicates the item will be highlighted when the <see cref="MousePosition"/> is moved over it, 
		/// a value of <b>False</b> indicates the item will never highlight, and a value of <b>Default</b> indicates the value of the owning <see cref="UltraExplorerBarGroup"/> should be used to determine if the item highlights.</p>
		/// <p class="body">The new <see cref="ItemHotTrackStyle"/> property is used to determine how the item is highlighted.</p>
		/// <p class="body">When hot-tracking is enabled, mousing over a button, will highlight the button even if <see cref="Enabled"/> is False.</p>
		/// </remarks>
		/// <seealso cref="UltraExplorerBarItemSettings.HotTracking"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.HotTracking"/>
		/// <seealso cref="UltraExplorerBarSettings.HotTracking"/>
		public bool HotTracking
		{
			get
			{
				if (this.item.ExplorerBar == null)
				{
					if ( this.item.Settings.HotTracking != DefaultableBoolean.False )
						return true;
					else
						return false;
				}

				DefaultableBoolean val = this.item.Settings.HotTracking;

                switch (val)
				{
					case DefaultableBoolean.True:
						return true;
					case DefaultableBoolean.False:
						return false;
					default:
                        // The built-in default depends on style. Buttons and state buttons
                        // hot-track; other styles do not unless the group or control says
                        // otherwise.
                        bool IsButton = this.Style == ItemStyle.Button || this.Style == ItemStyle.StateButton;
						
						// Use a utility function to resolve the setting
						return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.item.Group.ItemSettings.HotTracking,
							this.item.ExplorerBar.ItemSettings.HotTracking, IsButton);
				}
            }
		}

		#endregion HotTracking

		#region MaxLines

        /// <summary>
		/// Gets the maximum number of lines the text of the item can occupy.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.MaxLines"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.ItemMaxLines"/>
        /// <seealso cref="UltraExplorerBarSettings.ItemMaxLines"/>
        public int MaxLines
        {
            get
            {
                // Get value from the group or explorer bar if 0 is specified
                int itemValue = this.item.Settings.MaxLines;

                // Without a control the raw item value is returned, so it can be 0. With a
                // control, 0 means unset and the final fallback is 1.
                if (this.item.ExplorerBar == null)
                    return itemValue;

                if (itemValue != 0)
                    return itemValue;

                // check group
                int groupValue = this.item.Group.ItemSettings.MaxLines;

                if (groupValue != 0)
                    return groupValue;

                // check explorerbar
                int explorerBarValue = this.item.ExplorerBar.ItemSettings.MaxLines;

                if (explorerBarValue != 0)
                    return explorerBarValue;

                // default to 1.
                return 1;
            }
        }

        #endregion MaxLines

        #region ShowToolTips

		/// <summary>
		/// Determines if tool tips are displayed for their item if the associated text is truncated.
		/// </summary>
		/// <seealso cref="UltraExplorerBarItemSettings.ShowToolTips"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.ItemToolTips"/>
		/// <seealso cref="UltraExplorerBarSettings.ItemToolTips"/>
		public bool ShowToolTips
		{
			get
			{
				if (this.item.ExplorerBar == null)
				{
					if ( this.item.Settings.ShowToolTips != DefaultableBoolean.False )
						return true;
					else
						return false;
				}

				// With the item, group and control all Default, tooltips are shown.
				switch (this.item.Settings.ShowToolTips)
				{
					case DefaultableBoolean.True:
						return true;
					case DefaultableBoolean.False:
						return false;
					default:
						// Use a utility function to resolve the setting
						return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.item.Group.ItemSettings.ShowToolTips,
							this.item.ExplorerBar.ItemSettings.ShowToolTips, true);
				}
			}
		}
		#endregion ShowToolTips

		#region	UseMnemonics

		/// <summary>
		/// Returns a value that determine if the '&amp;' in the Item.Text is interpreted to mean access keys.
		/// </summary>
		/// <remarks>
		/// <p class="body">This member can be one of the following values:
		/// <ul class="actions">
		/// <li><b>True</b>, then the '&amp;' and the character immediately following the ampersand will be rendered as underlined characters.</li>
		/// <li><b>False</b>, then '&amp;' will be rendered as an ampersand character in the control.</li>
		/// <li><b>Default</b>, then the value set in UltraExplorerBarSettings.UseMnemonics is used.</li>
		/// </ul>
		/// </p>
		/// </remarks>
		/// <seealso cref="UltraExplorerBarItemSettings.UseMnemonics"/>
		/// <seealso cref="UltraExplorerBarGroupSettings.ItemUseMnemonics"/>
		/// <seealso cref="UltraExplorerBarSettings.ItemUseMnemonics"/>
        public bool UseMnemonics
        {
            get
            {
                if (this.item.ExplorerBar == null)
                {
                    if (this.item.Settings.UseMnemonics != DefaultableBoolean.False)
                        return true;
                    else
                        return false;
                }

                // Unlike the other boolean settings, mnemonics default to false when the item,
                // group and control are all Default. Without a control, though, anything but False
                // gives true.
                switch (this.item.Settings.UseMnemonics)
                {
                    case DefaultableBoolean.True:
                        return true;
                    case DefaultableBoolean.False:
                        return false;
                    default:
                        // Use a utility function to resolve the setting
                        return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.item.Group.ItemSettings.UseMnemonics,
                                this.item.ExplorerBar.ItemSettings.UseMnemonics, false);
                }
            }
        }

        #endregion UseMnemonics		

		#endregion Properties
	}
}
