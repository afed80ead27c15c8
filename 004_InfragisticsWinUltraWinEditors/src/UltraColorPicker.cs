namespace Infragistics.Win.UltraWinEditors
{
    #region Using directives

    using Infragistics.Win;
    using Infragistics.Shared;
	using Infragistics.Win.UltraWinEditors;

    using System;
    using System.ComponentModel;
    using System.Drawing;

    #endregion

	/// <summary>
	/// An editor control that lets the user pick a color from a dropdown, optionally
	/// extended by custom colors specified via the CustomColors property.
	/// </summary>
    [DesignerAttribute(typeof(UltraColorPickerDesigner))]
	[DefaultProperty("Color")]
	[ToolboxBitmap( typeof( UltraColorPicker) )]
	[DefaultEvent("ColorChanged")]
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[UltraLicense("UltraColorPicker")]
	public class UltraColorPicker : EditorWithTextDropDownControlBase, IProvidesEmbeddableEditor, Infragistics.Shared.IUltraLicensedComponent
	{
		#region Private Variables
		private Infragistics.Shared.UltraLicense license = null;
		private System.ComponentModel.Container components = null;
		private Color colorValue = SystemColors.Control;
		private Color defaultColorValue = SystemColors.Control;
		private bool allowEmpty = true;
		private Color lastValidColor = SystemColors.Control;
		#endregion Private Variables

		#region Constructor 
		/// <summary>
		/// Initializes a new instance of UltraColorPicker.
		/// </summary>
		public UltraColorPicker()
		{
			try 
			{   			
				// A missing licence file is tolerated here and leaves the licence null rather than
				// failing construction.
				this.license = System.ComponentModel.LicenseManager.Validate(typeof(UltraColorPicker), this) as Infragistics.Shared.UltraLicense; 
			}
			catch (System.IO.FileNotFoundException)
			{   			
			}

			InitializeComponent();
		}
		#endregion Constructor

		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion Dispose

		#region InitializeComponent

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion InitializeComponent

		#region Create

		#region CreateEditorWithText

		/// <summary>
		/// Creates the underlying editor.
		/// </summary>
		protected override EditorWithText CreateEditorWithText( )
		{
			return new Infragistics.Win.ColorPickerEditor( );
		}

		/// <summary>
		/// Creates the underlying editor.
		/// </summary>
		protected override EditorWithText CreateEditorWithText( EmbeddableEditorOwnerBase owner )
		{
			return new Infragistics.Win.ColorPickerEditor( owner );
		}

		#endregion // CreateEditorWithText

		#region CreateOwner

		/// <summary>
		/// Creates the owner of the underlying editor.
		/// </summary>
		protected override EmbeddableEditorOwnerBase CreateOwner( )
		{
			return new ColorPickerControlOwnerInfo( this );
		}

		#endregion // CreateOwner

		#endregion // Create

		#region Events

		/// <summary>
		/// Fired when the Color property changes.
		/// </summary>
        [LocalizedDescription("LD_UltraColorPicker_E_ColorChanged")]
		[LocalizedCategory("LC_Action")]
		public event System.EventHandler ColorWin32Changed = null;

		/// <summary>
		/// Fired when the Color property changes.
		/// </summary>
        [LocalizedDescription("LD_UltraColorPicker_E_ColorChanged")]
		[LocalizedCategory("LC_Action")]
		public event System.EventHandler ColorOleChanged = null;

		/// <summary>
		/// Fired when the Color property changes.
		/// </summary>
        [LocalizedDescription("LD_UltraColorPicker_E_ColorChanged")]
		[LocalizedCategory("LC_Action")]
		public event System.EventHandler ColorHtmlChanged = null;

		/// <summary>
		/// Fired when the Color property changes.
		/// </summary>
        [LocalizedDescription("LD_UltraColorPicker_E_ColorChanged")]
		[LocalizedCategory("LC_Action")]
		public event System.EventHandler ColorChanged = null;

		/// <summary>
		/// Overridden. Obsolete - Not Available in UltraWin Color Picker
		/// </summary>
		[Obsolete("This event is no longer supported and will be removed in a future version of control.")]
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		[BrowsableAttribute(false)]
		public override event System.EventHandler SelectionChangeCommitted = null;

		/// <summary>
		/// Overridden. Obsolete - Not Available in UltraWin Color Picker
		/// </summary>
		[Obsolete("This event is no longer supported and will be removed in a future version of control.")]
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		[BrowsableAttribute(false)]
		public override event System.EventHandler SelectionChanged = null;
		#endregion Events

		#region Events Overrides

		/// <summary>
		/// Fires the ColorChanged event
		/// </summary>
		/// <param name="sender">The Color picker.</param>
		/// <param name="e">The events.</param>
		protected void OnColorChanged( object sender, System.EventArgs e )
		{
			if( this.ColorChanged != null )
				this.ColorChanged( this, e );
		}

		/// <summary>
		/// Fires the ColorHtmlChanged event
		/// </summary>
		/// <param name="sender">The Color picker.</param>
		/// <param name="e">The events.</param>
		protected void OnColorHtmlChanged( object sender, System.EventArgs e )
		{
			if( this.ColorHtmlChanged != null )
				this.ColorHtmlChanged( this, e );
		}

		/// <summary>
		/// Fires the ColorOleChanged event
		/// </summary>
		/// <param name="sender">The Color picker.</param>
		/// <param name="e">The events.</param>
		protected void OnColorOleChanged( object sender, System.EventArgs e )
		{
			if( this.ColorOleChanged != null )
				this.ColorOleChanged( this, e );
		}

		/// <summary>
		/// Fires the ColorWin32Changed event
		/// </summary>
		/// <param name="sender">The Color picker.</param>
		/// <param name="e">The events.</param>
		protected void OnColorWin32Changed( object sender, System.EventArgs e )
		{
			if( this.ColorWin32Changed != null )
				this.ColorWin32Changed( this, e );
		}

		/// <summary>
		/// Overridden. Fires the ValueChanged event.
		/// </summary>
		/// <param name="sender">The editor control</param>
		/// <param name="args">The event params</param>
		protected override void OnValueChanged(object sender, System.EventArgs args)
		{
			string editTextToParse = string.Empty;

            // The editor value is cast to Color only when it is valid and non-null; otherwise the
            // stored colour keeps its last value.
            if (this.ControlEditor.IsValid && this.ControlEditor.Value != null)
			{
				try
				{
					this.colorValue = (Color)this.ControlEditor.Value;
				}
				catch { }

				editTextToParse = (Infragistics.Win.EmbeddableColorPickerUIElement.GetColorName((System.Drawing.Color)this.ControlEditor.Value));

				this.SetText( editTextToParse );
			}

            // Clearing the text resolves to Color.Empty when empty is allowed, else to
            // DefaultColor, so an empty edit never leaves a colourless non-empty control.
            if (this.ControlEditor.CurrentEditText.Length == 0)
			{
				this.ControlEditor.Value =  this.AllowEmpty ? Color.Empty : this.DefaultColor;

                if (this.UIElement != null)
                    this.UIElement.DirtyChildElements(true);
			}

			// The text change is raised on every edit, but Value and the four colour events below
			// fire only when the colour actually differs.
			base.OnTextChanged( new EventArgs( ) );

			this.Modified = true;

			// Comparing against the last valid colour, not the previous keystroke, suppresses
			// duplicate notices while the user types partial names.
			if ( lastValidColor != this.colorValue )
			{
				this.FireValueChanged(args);
				this.OnAllColorChanged( );
				// Updated after the events fire, so handlers still see the old value in
				// lastValidColor.
				lastValidColor = this.colorValue;
			}
		}

		/// <summary>
		/// Internal method to allow the editor an alternative way to set the color value of the control.	
		/// </summary>
		/// <param name="newVal">Object being passed in</param>
		/// <returns>Returns true if the object was a system color, false otherwise</returns>
		internal override bool InternalSetValue(object newVal)
		{
			// Non-Color values are rejected and reported as false, leaving both the editor and the
			// stored colour unchanged.
			if (!(newVal is Color))
				return false;

			Color c = (Color)newVal;
							
			// In edit mode the editor owns the current value; outside it the field does, so the
			// write must go to whichever is live.
			if (this.IsInEditMode)
				this.ControlEditor.Value = c;
			else
				this.colorValue = c;

			return true;
		}

		/// <summary>
		/// Returns a value from the editor regardless of whether its in edit mode or not
		/// </summary>
		/// <param name="val">Reference to be passed in</param>
		/// <returns>Returns true if the object was a system color, false otherwise</returns>
		internal override bool InternalGetValue(out object val)
		{
			// Mirrors InternalSetValue: read from the editor while editing, from the field
			// otherwise.
			if (this.IsInEditMode)
				val = this.ControlEditor.Value;
			else
				val = this.colorValue;

			return true;
		}
		#endregion Events Overrides

		#region IUltraLicensedComponent Members

		Infragistics.Shared.UltraLicense IUltraLicensedComponent.License
		{ get { return license; } }

		#endregion

		#region About property
		/// <summary>
		/// Description for About.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Editor(typeof(AboutDialogEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[ParenthesizePropertyName(true)]
		[DesignOnly(true)] 
        [LocalizedCategory("LC_Design")]	
		[LocalizedDescription("LD_UltraColorPicker_P_About")]
		public object About { get { return null; } }
		#endregion About

		#region Editor

		/// <summary> Overridden. Replaced by the ProvidedEditor property. </summary>
		[EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)]
		[BrowsableAttribute(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override EmbeddableEditorBase Editor
		{
			get { return this.ProvidedEditor; }
		}

		#endregion Editor	

		#region ColorPickerEditor
		/// <summary>
		/// Null if the editor was not created as a ColorPickerEditor; members using it would then
		/// throw.
		/// </summary>
		private ColorPickerEditor ColorPickerEditor
		{
			get
			{
				return this.ControlEditor as ColorPickerEditor;
			}
		}
		#endregion ColorPickerEditor

		#region Color

		/// <summary> Returns or sets a color </summary>
        [LocalizedCategory("LC_Behavior")]
        [LocalizedDescription("LD_UltraColorPicker_P_Color")]
		[Bindable(true)]
		public Color Color
		{
			get 
			{ 
				// If the control doesn't allow Empty color, use the default color instead of the empty color.
				//
				if ( this.colorValue == System.Drawing.Color.Empty && !this.AllowEmpty )
					return this.DefaultColor;

				return colorValue;
			}
			set
			{ 
				// Use empty color only if AllowEmpty is set to true.
				// Also, use the default color instead of empty color if AllowEmpty is false.
				//
				Color newColor = value;

				// With AllowEmpty false, assigning Color.Empty stores DefaultColor instead.
				if ( value == Color.Empty && !this.AllowEmpty )
					newColor = this.DefaultColor;

				// Outside edit mode nothing in the editor raises events, so the setter raises
				// TextChanged, ValueChanged and the colour events itself; inside it, the editor's
				// change flows through OnValueChanged.
				if ( !this.ColorPickerEditor.IsInEditMode )
				{
					this.colorValue = newColor;

					// Set Modified to false. We want the propertychanged for both Text and Color to
					// not be fired.
					this.Modified = false;

					// If the editor is not in edit mode, manually fire the text changed and value
					// cahnged events.
					//
					base.OnTextChanged( new EventArgs( ) );
					// Unlike the Text setter, these events fire even when the new colour equals
					// the old one.
					this.FireValueChanged( new EventArgs( ) );

					// Also fire the individual events.
					this.OnAllColorChanged( );
				}
				else
					this.ColorPickerEditor.Color = newColor;

				// Forces a repaint so the swatch and name show the new colour in both branches.
				this.ControlUIElement.DirtyChildElements( true );
			}
		}

		/// <summary> Added for Office 2000 support. Ole Color property </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		[BrowsableAttribute(false)]
		[Bindable(true)]
		public int ColorOle
		{
			get
			{ 
				// OLE and Win32 values go through the Color getter, so the AllowEmpty substitution
				// applies to them as well.
				return ColorTranslator.ToOle( this.Color ); 
			}
			set
			{
				this.Color = ColorTranslator.FromOle( value );
			}
		}


		/// <summary> Added for Office 2000 support. HTML Color property </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		[BrowsableAttribute(false)]
		[Bindable(true)]
		public string ColorHtml
		{
			get
			{ 
				return ColorTranslator.ToHtml( this.Color ); 
			}
			set
			{
				// FromHtml throws on text it cannot parse, and the exception reaches the caller
				// before Color is touched.
				this.Color = ColorTranslator.FromHtml( value );
			}
		}

		/// <summary> Added for Office 2000 support. Win32 Color property </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		[BrowsableAttribute(false)]
		[Bindable(true)]
		public int ColorWin32
		{
			get
			{ 
				return ColorTranslator.ToWin32( this.Color );
			}
			set
			{
				this.Color = ColorTranslator.FromWin32( value );
			}
		}

		#endregion Color

		#region DefaultColor

		/// <summary> Defines the default color of the type UltraColorPicker</summary>
        [LocalizedCategory("LC_Behavior")]
        [LocalizedDescription("LD_UltraColorPicker_P_DefaultColor")]
		public System.Drawing.Color DefaultColor
		{
			get
			{
				// The editor holds the live default while editing; the field only holds it outside
				// edit mode, and OnAfterEnterEditMode copies it across.
				if ( !this.ColorPickerEditor.IsInEditMode )
					return defaultColorValue;

				return this.ColorPickerEditor.DefaultColor;
			}
			set
			{
				if( !this.ColorPickerEditor.IsInEditMode )
					defaultColorValue = value;
				else
					this.ColorPickerEditor.DefaultColor = value;

				this.ControlUIElement.DirtyChildElements( true );
			}
		}

		#endregion DefaultColor	

		#region AllowEmpty

		/// <summary> If the Allow empty property is true then the current color can be set to empty </summary>
        [LocalizedCategory("LC_Behavior")]
		[LocalizedDescription("LD_UltraColorPicker_P_AllowEmpty")]
		public bool AllowEmpty
		{
			get
			{
				if ( !this.ColorPickerEditor.IsInEditMode )
					return allowEmpty;

				return this.ColorPickerEditor.AllowEmpty;
			}
			set
			{
				if( !this.ColorPickerEditor.IsInEditMode )
					allowEmpty = value;
				else
					this.ColorPickerEditor.AllowEmpty = value;

				this.ControlUIElement.DirtyChildElements( true );
			}
		}

		/// <summary>
		/// Specified the custom colors that should be added to the list of colors displayed in the dropdown. Set it to null if you want to remove all the custom colors.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[BrowsableAttribute(false)]
		public CustomColor[] CustomColors
		{
			get
			{
				// Stored only in the editor, with no field of its own, so custom colours are not
				// carried across recreation of the editor.
				return this.ColorPickerEditor.CustomColors;
			}
			set
			{
				this.ColorPickerEditor.CustomColors = value;
			}
		}
		#endregion AllowEmpty

		#region More overridden properties

		/// <summary>
		/// Gets the UIElement for the control.  This is the root of the user interface element hierarchy. <b>Read Only</b>
		/// </summary>
		/// <remarks>
		/// <para><b>Note:</b> This property really only relevant when using custom drawn controls or customizing the user interface. This property can be used in conjunction with the <see cref="Infragistics.Win.UIElement.ChildElements"/> property and the <see cref="Infragistics.Win.UIElement.GetDescendant"/> methods to navigate the element tree.</para>
		/// </remarks>
        [LocalizedCategory("LC_Misc")]
        [LocalizedDescription("LD_UltraTextEditor_P_UIElement")]
		[Browsable(false) ]
        public UIElement UIElement
        { get { return this.ControlUIElement; } }

		/// <summary> Overridden. Returns or sets the text associated with this control. </summary>
		public override string Text
		{
			get 
			{
				// While entering edit mode the editor text is not yet loaded, so the stored
				// colour's name is used instead.
				if ( this.ControlEditor.IsInEditMode && !this.ControlEditor.IsEnteringEditMode )
				{
					string editText = this.ControlEditor.CurrentEditText;

					// Set the text of the control also so the dropdown and buttons get redrawn.
					//
					this.SetText( editText );

					return editText;
				}
				else
				{
					// Color.Name gives a known-colour name or a hex ARGB string, and an empty
					// colour yields "0".
					return this.colorValue.Name;
				}
			}
			set
			{
				// During edit the text goes to the editor as its value and is parsed there; change
				// events then come through OnValueChanged.
				if ( this.ControlEditor.IsInEditMode && !this.ControlEditor.IsEnteringEditMode )
				{
					this.ControlEditor.Value = value;
					return;
				}

				// Text that does not parse falls back using DefaultColor and AllowEmpty, the same
				// rules as the Color setter.
				Color color = ColorPickerEditor.ColorFromString( value, this.DefaultColor, this.AllowEmpty );

				// Events fire only on a real change here, unlike the Color setter, which raises
				// them on every assignment.
				if ( this.colorValue != color )
				{
					this.colorValue = color;
				
					// Set Modified to false. We want the propertychanged for both Text and Color to
					// not be fired.
					this.Modified = false;

					// If the editor is not in edit mode, manually fire the text changed and value
					// cahnged events.
					//
					base.OnTextChanged( new EventArgs( ) );
					this.FireValueChanged( new EventArgs( ) );

					// Also fire the individual events.
					this.OnAllColorChanged( );

					if ( null != this.UIElement )
						this.UIElement.DirtyChildElements( true );
				}
			}
		}	
#endregion

		#region Obsolete Overridden Properties

		/// <summary>
		/// No implemented by UltraColorPicker
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[BrowsableAttribute(false)]
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		[Obsolete("This property is no longer supported and will be removed in a future version of control.")]
		public override Infragistics.Win.DropDownStyle DropDownStyle
		{
			get
			{
				return DropDownStyle.Default;
			}
			set
			{
			}
		}
		#endregion Obsolete Overridden Properties

		#region Private Methods

		private void OnAllColorChanged( )
		{
			// One EventArgs instance is shared by all four notices; they always fire in this
			// order: Color, Html, Ole, Win32.
			System.EventArgs e = new System.EventArgs( );
			this.OnColorChanged( this, e );
			this.OnColorHtmlChanged( this, e );
			this.OnColorOleChanged( this, e );
			this.OnColorWin32Changed( this, e );
		}

		#region ShouldSerializeColor
		/// <summary>
		/// Returns true if the color has been cahnged from its default value
		/// </summary>
		[EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
		protected bool ShouldSerializeColor()
		{
			if ( this.ColorPickerEditor.IsInEditMode )
				return this.ColorPickerEditor.ShouldSerializeColor( );

			// Compared with the field's initial value, so any colour the field would not
			// start with on reload is written by the designer.
			return this.colorValue != SystemColors.Control;
		}
		#endregion ShouldSerializeColor

		#region ShouldSerializeDefaultColor

		/// <summary>
		/// Returns true if the defaultcolor has been cahnged from its default value
		/// </summary>
		[EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
		protected bool ShouldSerializeDefaultColor()
		{
			if ( this.ColorPickerEditor.IsInEditMode )
				return this.ColorPickerEditor.ShouldSerializeDefaultColor( );

			// SystemColors.Control matches the field's initial value, so only a changed default is
			// serialized.
			return this.defaultColorValue != SystemColors.Control;
		}
		#endregion ShouldSerializeDefaultColor

		#region ResetColorValue
		/// <summary>
		/// Resets the color property back to its default value, if its in edit mode then the control is reset
		/// </summary>
		[EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
		public void ResetColor()
		{
			if ( this.ColorPickerEditor.IsInEditMode )
				this.ColorPickerEditor.ResetColor( );
			else
				this.colorValue = this.defaultColorValue;

			this.ControlUIElement.DirtyChildElements( true );
		}
		#endregion ResetColorValue

		#region ResetDefaultColorValue

		/// <summary>
		/// Resets the default color back to system control
		/// </summary>
		[EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
		public void ResetDefaultColor()
		{
			if ( this.ColorPickerEditor.IsInEditMode )
				this.ColorPickerEditor.ResetDefaultColor( );
			else
				this.defaultColorValue = System.Drawing.SystemColors.Control;

			this.ControlUIElement.DirtyChildElements( true );
		}
		#endregion ResetDefaultColorValue

		#region ShouldSerializeAllowEmpty

		/// <summary>
		/// Returns true if the allow empty property has been changed from its default value
		/// </summary>
		[EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
		protected bool ShouldSerializeAllowEmpty()
		{
			// True is the initial AllowEmpty value, so this serializes only when AllowEmpty is
			// false.
			return !this.allowEmpty;
		}
		#endregion ShouldSerializeAllowEmpty

		#region ResetAllowEmpty

		/// <summary>
		/// Resets the AllowEmpty property to its default value
		/// </summary>
		[EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
		public void ResetAllowEmpty()
		{
			// Resets only the field; an editor already in edit mode keeps its own AllowEmpty until
			// the next edit session.
			allowEmpty = true;

			this.ControlUIElement.DirtyChildElements( true );
		}
		#endregion ResetAllowEmpty
		#endregion Private Methods

		#region Overrides

		#region OnAfterEnterEditMode
		/// <summary>
		/// Overridden. Enters the edit mode
		/// </summary>
		/// <param name="sender">The sender.</param>
		/// <param name="args">The event arguments.</param>
		protected override void OnAfterEnterEditMode(object sender, EventArgs args)
		{
			// Base setup runs first so the editor exists in edit mode before its settings are
			// copied in.
			base.OnAfterEnterEditMode( sender, args );

			{
				// AllowEmpty and DefaultColor are pushed before Color, because the Color
				// assignment below depends on both.
				this.ColorPickerEditor.AllowEmpty = this.allowEmpty;
				this.ColorPickerEditor.DefaultColor = this.defaultColorValue;

				// An empty stored colour is replaced by the default when empty is not allowed,
				// matching the Color getter.
				if ( this.colorValue == System.Drawing.Color.Empty &&
					!this.AllowEmpty )
					this.ColorPickerEditor.Color = this.defaultColorValue;
				else
					this.ColorPickerEditor.Color = this.colorValue;

				// Save the last valid color.
				//
				this.lastValidColor = this.ColorPickerEditor.Color;
			}
		}
		#endregion OnAfterEnterEditMode
		#endregion Overrides
	}
}
