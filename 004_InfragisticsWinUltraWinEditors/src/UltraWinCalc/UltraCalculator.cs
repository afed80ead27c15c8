/*
 * Exposes each button of a CalculatorButtonCollection as an expandable, read-only entry in a
 * property grid, and supplies the UI elements that draw calculator buttons and the display text.
 * The converter builds one descriptor per button, and each descriptor hands back the button object
 * itself, resets it through ResetAll and serializes it by the button's own flag. Both elements
 * take their appearance from their button or the hosting UltraCalculator. Both refuse themed
 * drawing when the control or its parent is an UltraControlBase with SupportThemes turned off.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

using Infragistics.Shared;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinEditors.UltraWinCalc
{
	public class UltraCalculatorButtonCollectionConverter : TypeConverter
	{
		public UltraCalculatorButtonCollectionConverter()
		{
		}

		public override bool GetPropertiesSupported(ITypeDescriptorContext context) 
		{ 
			return true;
		}

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, 
			object value, 
			Attribute[] attributes)
		{
			// Stays null when the value is not a CalculatorButtonCollection or has no buttons, so
			// the grid shows no child properties.
			PropertyDescriptorCollection props = null;
            CalculatorButtonCollection c = value as CalculatorButtonCollection;

			if ( c != null && c.Count > 0)
			{
				PropertyDescriptor[] pdc = new PropertyDescriptor[c.Count]; 
				for (int i = 0; i < c.Count; i++)
				{
					CalculatorButton button = (CalculatorButton)c.GetItem(i);
					// The index is formatted with two digits, so a button with Index 7 gets the
					// resource string followed by "[07]"; an index of 100 or more prints all its
					// digits.
					string name = SR.GetString("LDR_CalculatorButton_PropertyDescriptorName") + "[" + button.Index.ToString("d2") + "]";
					pdc[i] = new UltraCalculatorCollectionPropertyDescriptor(button, name, c);
				}
				props = new PropertyDescriptorCollection(pdc);
			}
			return props;
		}
	}

	public class UltraCalculatorCollectionPropertyDescriptor : PropertyDescriptor
	{
		private CalculatorButton button;
		private string name;
		private Type objType;

        private CalculatorButtonCollection calculatorButtonCollection;

		/// <summary>
		/// No attributes are passed to the base, so the descriptor carries only the name built by
		/// the converter.
		/// </summary>
		internal UltraCalculatorCollectionPropertyDescriptor( 
			CalculatorButton button, 
			string name,
            CalculatorButtonCollection calculatorButtonCollection ) : base(name, null)
		{
			this.button = button;
			this.name = name;
			// The button's runtime type drives Category, ComponentType and PropertyType, so the
			// grid category is that type's name.
			this.objType = button.GetType();

            this.calculatorButtonCollection = calculatorButtonCollection;
		}

		
		public override string Category 
		{
			get 
			{ 
				return this.objType.Name; 
			}
		}

		public override Type ComponentType 
		{
			get 
			{ 
				return this.objType; 
			}
		}

		public override bool IsReadOnly 
		{
			// we want this class to be readonly
			get 
			{
                // SetValue below does nothing, so the entry itself can never be replaced from the
                // grid.
                return true;
			}
		}

		public override Type PropertyType 
		{
			get 
			{ 
				return this.objType; 
			}
		}

		public override bool CanResetValue(object component) 
		{ 
			return true; 
		}


		/// <summary>
		/// Ignores the component and always returns the button captured at construction.
		/// </summary>
		public override object GetValue (object component) 
		{       
			return this.button;
		}

		public override void ResetValue (object component)    
		{        
			// Resetting the entry resets every setting of the button through its own ResetAll.
			this.button.ResetAll();
		}

		public override void SetValue (object component, object value) 
		{     
		}

		public override bool ShouldSerializeValue(object component) 
		{ 
			// Whether the grid shows the entry as changed follows the button's own serialization
			// flag.
			return button.ButtonShouldSerialize; 
		}
	}

	public class CalculatorButtonUIElement : Infragistics.Win.ButtonUIElement
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		public CalculatorButtonUIElement( Infragistics.Win.UIElement parent, CalculatorButton context ) : base( parent )
		{
			this.PrimaryContext = (object)context;
		}

		/// <summary>
		/// Initialize the element.
		/// </summary>
		internal void Initialize( CalculatorButton context)  
		{
			// Lets an existing element be pointed at a different button without building a new
			// one; the Button property reads it back from PrimaryContext.
			this.PrimaryContext = (object)context;
		}

		private CalculatorButton Button {
            // Yields null if the primary context is not a CalculatorButton.
            get { return this.PrimaryContext as CalculatorButton; }
		}

		internal UltraCalculator UltraCalculator
		{
			get { return this.Control as UltraCalculator; }
		}

		/// <summary>
		/// Initialize the appearance.
		/// </summary>
		protected override void InitAppearance( ref AppearanceData appearance, 
			ref AppearancePropFlags requestedProps ) 
		{
			// Hot tracking
			if (this.IsMouseOver)
				this.Button.ResolveHotTrackingAppearance(this, ref appearance, ref requestedProps);

			// Resolve the appearance of the button.
			this.Button.ResolveAppearance(this, ref appearance, ref requestedProps); 
		}

		/// <summary>
		/// Override for OnClick to trigger the calculator button's event.
		/// </summary>
		protected override void OnClick()
		{
			// The click reaches the calculator only for a visible button and only when the press
			// was made with the left mouse button.
			if (this.Button.Visible && this.leftButtonDown)
				this.UltraCalculator.OnCalcButtonClick( this.Button );
		}

		/// <summary>
		/// Called to reposition the child elements.
		/// </summary>
		protected override void PositionChildElements()
		{
			// Update the text in case the button text has changes since it was initially set.
            this.Text = this.Button.Text;

			// Call the base class to position the text element.
			base.PositionChildElements();
		}

		/// <summary>
		/// Identifies the button style as being a mouse activated element.
		/// </summary>
		protected override bool IsButtonStyleMouseActive 
		{ 
			get { return true; } 
		}
		
		/// <summary>
		/// Returns false if button is not visible.
		/// </summary>
		public override bool IsElementDrawn 
		{ 
			// Hidden buttons are neither painted nor, per OnClick, able to raise a click.
			get { return this.Button.Visible; } 
		}
		
		protected override bool DrawTheme( ref UIElementDrawParams drawParams )
		{
			// Themed drawing is refused when the hosting control has themes turned off; otherwise
			// its parent is checked next, and only then does the base class decide.
			UltraControlBase ultraControl = ( this.Control as UltraControlBase );
			if ( null != ultraControl && !ultraControl.SupportThemes )
				return false;

			ultraControl = ( this.Control.Parent as UltraControlBase );
			if ( null != ultraControl && !ultraControl.SupportThemes )
				return false;

			return base.DrawTheme( ref drawParams );
		}
	}

	public class CalculatorTextUIElement : Infragistics.Win.TextUIElement
	{
		public CalculatorTextUIElement( Infragistics.Win.UIElement parent, string text ) : base( parent, text )
		{
		}

		protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps ) 
		{
			// Resolve the appearance for the display element.
			this.UltraCalculator.ResolveEditAppearance( ref appearance, ref requestedProps );
		}

		/// <summary>
		/// Gets the UltraCalculator control hosting this element.
		/// </summary>
		internal UltraCalculator UltraCalculator
		{
			get { return this.Control as UltraCalculator; }
		}

		public override UIElementBorderStyle BorderStyle 
		{ 
			// The display area always uses an inset border, whatever the appearance says.
			get { return UIElementBorderStyle.Inset; } 
		}

		protected override bool DrawsBackColor 
		{ 
			get { return true; } 
		}
		
		protected override  bool DrawTheme( ref UIElementDrawParams drawParams ) 
		{
			UltraControlBase ultraControl = this.Control as UltraControlBase;
			if ( null != ultraControl && !ultraControl.SupportThemes )
				return false;
			
			ultraControl = ( this.Control.Parent as UltraControlBase );
			if ( null != ultraControl && !ultraControl.SupportThemes )
				return false;

			// Always drawn in the normal edit state, whether or not the control has focus or the
			// mouse is over it.
			ThemedEdit.EditState edit = ThemedEdit.EditState.Normal;
			
			// Text is drawn here only when the themed edit area was painted; a false result leaves
			// all drawing to the non-themed path.
			bool result = XPThemes.Edit.DrawEditArea( edit, ref drawParams, this.Rect, drawParams.InvalidRect );
			if ( result )
				this.DrawForeground( ref drawParams );
				
			return result;
		}		

		protected override bool DrawsFocusRect 
		{
			get 
			{ 
				// A focus rectangle is drawn only when the host is an UltraCalculator that has
				// focus and has ShowFocus set.
				UltraCalculator calculator = this.Control as UltraCalculator;
				if (calculator != null &&
					calculator.Focused &&
					calculator.ShowFocus)
					return true;
				
				return false;
			} 
		}
	}
}
