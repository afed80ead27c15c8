#region Using directives
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Configuration.Assemblies;
using Infragistics.Win.UltraWinMaskedEdit;
using Infragistics.Win;
using Infragistics.Shared;
#endregion Using directives

namespace Infragistics.Win.UltraWinEditors
{
	/// <summary>
	/// A control used to display and/or accept numeric input with currency values.
	/// </summary>
	[ToolboxItem(true),
	LicenseProvider(typeof(Infragistics.Shared.UltraLicenseProvider)),
	DefaultEvent("ValueChanged"),
	UltraLicense("UltraCurrencyEditor"),
	ToolboxBitmap(typeof(UltraCurrencyEditor)),
	Designer(typeof(Design.UltraNumericEditorDesigner)),
	DefaultProperty("Value")]
	public class UltraCurrencyEditor : UltraNumericEditorBase, IUltraLicensedComponent
	{
		#region Private/internal members
		/// <summary>
		/// The defaults are the full decimal range, so out of the box no value is rejected as out
		/// of range; ShouldSerializeMinValue and ShouldSerializeMaxValue compare against these same
		/// fields.
		/// </summary>
		private static readonly decimal defaultMinValue = Decimal.MinValue;
		private static readonly decimal defaultMaxValue = Decimal.MaxValue;
		/// <summary>
		/// ShouldSerializeValue compares against this, so a value of 0 is never written to designer
		/// code.
		/// </summary>
		private static readonly decimal defaultValue = 0;
		private Infragistics.Shared.UltraLicense license = null;

		/// <summary>
		/// A cast value of the <see cref="UltraCurrencyEditor.MinValue"/>. Used internally for better performance.
		/// </summary>
		protected decimal controlMinValue = UltraCurrencyEditor.defaultMinValue;	

		/// <summary>
		/// A cast value of the <see cref="UltraCurrencyEditor.MaxValue"/>. Used internally for better performance.
		/// </summary>
		protected decimal controlMaxValue = UltraCurrencyEditor.defaultMaxValue;	
		
		/// <summary>
		/// True means the control is empty; Value then still reads as 0, while ValueObject and
		/// InternalValue read as null.
		/// </summary>
		private bool valueIsNull = false;
		#endregion Private members

		/// <summary>
		/// Initializes a new <see cref="UltraCurrencyEditor"/> instance.
		/// </summary>
		public UltraCurrencyEditor() : base()
		{
			// The license stays null when validation finds no license file, so the control can
			// still be placed on a form at design time.
			this.license = null;

			// When the control is placed on the form designer before the license key is applied, we need to catch
			// this exception about not finding the .licx file so the control can still be placed on the designer
			// to let them change their design-time state.
			//
			try
			{
				this.license = LicenseManager.Validate(typeof(UltraCurrencyEditor), this) as Infragistics.Shared.UltraLicense;
			}
			catch (System.IO.FileNotFoundException)
			{
			}
		}

		#region Properties

		#region Value

		/// <summary>
		/// Retrieves/sets the data value associated with the object.
		/// </summary>
		/// <remarks>
		/// <p class="body">Currency editors store numeric values in a decimal field. The Value property gets or sets the currency amount shown in the currency editor. This value will be treated as the value of the control for data binding purposes.</p>
		/// <p class="body">When a new value is entered in the control, it will fire the <b>BeforeEnterEditMode</b>, <b>ValueChanged</b>, and <b>AfterExitEditMode</b> events.</p>
		/// </remarks>
		[System.ComponentModel.Bindable(true), LocalizedDescription("LD_UltraCurrencyEditor_P_Value"), LocalizedCategory("LC_Data")]
		public decimal Value
		{
			get
			{
                if (this.valueIsNull)
                {
                    // An empty control reports 0 here because a decimal cannot hold null; read
                    // ValueObject to tell empty apart from a real zero.
                    return (decimal)0;
                }

				return Convert.ToDecimal( this.editorValue, this.FormatProvider);
			}
			set
			{
                // Any assignment through Value makes the control non-empty, even when the new
                // value equals the old one.
                bool wasNull = this.valueIsNull;
                this.valueIsNull = false;
				if ( this.Editor.IsInEditMode )
				{
					// The editor's own value-changed handling sets Value again, so pushing back to
					// the editor here would loop.
					if ( !this.isProcessingEditorValueChanged )
					{
						this.Editor.Value = value;
					}

					// Since we're in edit mode, we shouldn't be updating the FormattedText, so just
					// set the editorValue instead.
					//
					this.editorValue = value;
				}
				else
				{
					// Optimization: test new value for difference.
					decimal newDecimal = Convert.ToDecimal(value,this.FormatProvider);

					// The getter reads 0 while empty, so a control that was empty always takes the
					// update, even when the new value is 0.
					if ( wasNull || newDecimal != this.Value )
					{									
						// Only the display-mode path checks the range; values set during edit mode
						// are stored without a check.
						if (!IsValueWithinMinMaxRange(newDecimal))

						{
							throw new Exception( SR.GetString("LE_V2_Exception_4") );
						}
						
						this.editorValue = value;

						// The edit-mode test is already false on this branch, so ValueChanged is
						// always raised here.
						if (!this.Editor.IsInEditMode)
							this.FireValueChanged(new System.EventArgs());
						else if (!this.isProcessingEditorValueChanged)
							this.Editor.Value = this.editorValue;

						// need to tell the control to redirty the text element to cause it to re-render
						if (this.UIElement != null)
						{
							// Dirtying and then verifying the child elements makes the shown text
							// pick up the new value.
							this.UIElement.DirtyChildElements(true);
							this.UIElement.VerifyChildElements(true);
						}
						this.NotifyPropChange(PropertyID.Value);
					}
				}
			}
		}		
				
		#endregion Value

		#region MinValue

		/// <summary>
		/// Returns or sets the minimum value allowed to be entered. MinValue is defaulted to Decimal.MinValue.
		/// </summary>
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LD_UltraCurrencyEditor_P_MinValue")]
		public decimal MinValue
		{
			get 
			{
				return this.controlMinValue;
			}
			set
			{
                // Only the limit is stored; a current value outside the new range is kept as it
                // is.
                if (value != this.controlMinValue)
				{
					this.controlMinValue = value;
                    this.NotifyPropChange(PropertyID.MinValue);
				}
			}
		}

		#endregion MinValue

		#region MaxValue

		/// <summary>
		/// Returns or sets the maximum value allowed to be entered. MaxValue is defaulted to Decimal.MaxValue.
		/// </summary>
		[LocalizedCategory("LC_Behavior"), LocalizedDescription("LD_UltraCurrencyEditor_P_MaxValue")]
		public decimal MaxValue
		{
			get 
			{
				return this.controlMaxValue;
			}
			set
			{
                if (value != this.controlMaxValue)
				{
					this.controlMaxValue = value;
					this.NotifyPropChange(PropertyID.MaxValue);
				}
			}
		}

		#endregion MaxValue

		#region ValueObject

		/// <summary>
		/// Retrieves/sets the data value associated with the object.
		/// </summary>
		/// <remarks>
		/// <p class="body">Since the value of the control is treated as an object, a DBNull value is allowed to be assigned.</p>
		/// </remarks>
		[LocalizedDescription("LD_UltraCurrencyEditor_P_ValueObject"), LocalizedCategory("LC_Data"), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
		public object ValueObject
		{
			get
			{
                if (this.valueIsNull)
                    return null;

				return this.Value;
			}
			set
			{
                // A null reference or DBNull takes this branch.
                if (value == null || value == System.DBNull.Value)
                {
                    if (!this.valueIsNull)
                    {
						this.valueIsNull = true;
						// Unlike the Value setter, this does not check UIElement for null first.
						this.UIElement.DirtyChildElements(true);

						this.NotifyPropChange(PropertyID.ValueObject);

						if (this.Editor.IsInEditMode)
							this.Editor.Value = null;
						else
							this.FireValueChanged(new System.EventArgs());
                    }
                }
                else
				{
					try
					{
						// Within this branch value is neither null nor DBNull, so the conversion
						// below always runs.
						if ( value == null || value == System.DBNull.Value )
						{
							this.valueIsNull = true;
						}
						else
						{
							decimal dVal = Convert.ToDecimal(value,this.FormatProvider);
							this.Value = dVal;
						}

						this.NotifyPropChange(PropertyID.ValueObject);
					}
					catch
					{
						// Any failure, whether a failed conversion or an out-of-range value, comes
						// back as this one general exception and the original error is not kept.
						throw new Exception( SR.GetString("LER_UltraCurrencyEditor_Exception_ValueObject") );
					}
				}
			}
		}

		#endregion ValueObject

		/// <summary>
		/// Returns the <see cref="NumericEditorOwnerBase"/> object.
		/// </summary>
		protected internal override NumericEditorOwnerBase Owner
		{
			get
			{
				// The owner is created on first use if CreateEmbeddableEditorOwner has not already
				// created it.
				if (this.embeddableOwner == null)
					this.embeddableOwner = new CurrencyEditorOwner(this);

				return this.embeddableOwner;
			}
		}

		#region InternalValue
		
		/// <summary>
		/// Returns/Sets the value of the editor
		/// </summary>
		protected internal override object InternalValue
		{
			get
			{
				return this.ValueObject;
			}
			set
			{
				// Null or DBNull only sets the empty flag here, with no repaint, event or property
				// notification.
				if ( value == null || value == System.DBNull.Value)
					this.valueIsNull = true;
				else
				{
					decimal newDecimal = Convert.ToDecimal(value, this.FormatProvider);

					// The old value setter would update the value to
					// the new min/max if the value was out of the range.
					//
					if (newDecimal < this.controlMinValue)
					{
						// When the incoming value is below the minimum and the current value is
						// too, the current value is first moved to the minimum; with a minimum of
						// 10, a current 5 and an incoming 3, Value becomes 10 and then the
						// assignment of 3 throws.
						if (this.Value < this.controlMinValue)
							this.Value = this.controlMinValue;
					}
					else if (newDecimal > this.controlMaxValue)
					{
						if (this.Value > this.controlMaxValue)
							this.Value = this.controlMaxValue;
					}

					// Values outside the range still throw here unless they equal the current
					// value.
					this.Value = newDecimal;
				}
			}
		}
		#endregion //InternalValue

		#region InternalMinValue
		/// <summary>
		/// Gets the minimum value that can be assigned to the control.
		/// </summary>
		protected internal override object InternalMinValue
		{
			get { return this.MinValue; }
		}
		#endregion //InternalMinValue

		#region InternalMaxValue
		/// <summary>
		/// Gets the maximum value that can be assigned to the control.
		/// </summary>
		protected internal override object InternalMaxValue
		{
			get { return this.MaxValue; }
		}
		#endregion //InternalMaxValue

		internal decimal DecimalValue
		{
			get
			{
				// This reads the stored value directly, so it ignores the empty flag and can
				// return a number while the control is empty.
				return Convert.ToDecimal( this.editorValue, this.FormatProvider);
			}
		}

		// Override OnValueChanged and set the valueIsNull flag to false
		// if we have a valid value after the embeddable editor updates the value
		/// <summary>
		/// Called when the <see cref="P:Infragistics.Win.EmbeddableEditorBase.Value"/> of the underlying editor changes.
		/// </summary>
		/// <param name="sender">The source of the event</param>
		/// <param name="args">An <see cref="EventArgs"/> instance that contains</param>
		protected override void OnValueChanged(object sender, System.EventArgs args)
		{
			// Only a valid, non-null editor value clears the empty flag; an invalid entry keeps
			// the control empty.
			if (this.Editor.IsValid && this.Editor.Value != null)
				this.valueIsNull = false;

			base.OnValueChanged (sender, args);
		}

        #region	ResetValue

        /// <summary>
        /// Resets the value to the default value.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Advanced) ]
        public void ResetValue()
        {
            // This writes the field directly, so no ValueChanged is raised and the empty flag is
            // left as it is.
            this.editorValue = (decimal)0;

            mainElement.DirtyChildElements();
        }
        #endregion ResetValue

        #region	ResetMinValue

        /// <summary>
        /// Resets the MinValue back to the default.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Advanced) ]
        public void ResetMinValue()
        {
            // Setting the field directly skips the property-change notification that the MinValue
            // setter sends.
            this.controlMinValue = UltraCurrencyEditor.defaultMinValue;

            mainElement.DirtyChildElements();
        }
        #endregion ResetMinValue

		#region	ResetMaxValue

		/// <summary>
		/// Resets the MaxValue back to the default.
		/// </summary>
		[ EditorBrowsable(EditorBrowsableState.Advanced) ]
		public void ResetMaxValue()
		{
			this.controlMaxValue = UltraCurrencyEditor.defaultMaxValue;

			mainElement.DirtyChildElements();
		}
		#endregion ResetMaxValue	

		#region ShouldSerializeValue

		/// <summary>
		/// Returns a boolean indicating whether the Value property should be serialized.
		/// </summary>
		/// <returns>true if the <i>Value </i>property should be persisted in InitializeComponent.</returns>
		/// <exclude />
		protected bool ShouldSerializeValue()
		{
			// This uses DecimalValue rather than Value, so it reads the stored number even while
			// the control is empty.
			return this.DecimalValue != UltraCurrencyEditor.defaultValue;
		}

		#endregion // ShouldSerializeValue

		#region ShouldSerializeMinValue

		/// <summary>
		/// Returns a boolean indicating whether the MinValue property should be serialized.
		/// </summary>
		/// <returns>true if the <i>MinValue </i>property should be persisted in InitializeComponent.</returns>
		/// <exclude />
		protected bool ShouldSerializeMinValue()
		{
			return this.controlMinValue != UltraCurrencyEditor.defaultMinValue;
		}

		#endregion // ShouldSerializeMinValue

		#region ShouldSerializeMaxValue

		/// <summary>
		/// Returns a boolean indicating whether the MaxValue property should be serialized.
		/// </summary>
		/// <returns>true if the <i>MaxValue </i>property should be persisted in InitializeComponent.</returns>
		/// <exclude />
		protected bool ShouldSerializeMaxValue()
		{
			return this.controlMaxValue != UltraCurrencyEditor.defaultMaxValue;
		}

		#endregion // ShouldSerializeMaxValue

		#region CreateEmbeddableEditorOwner

		/// <summary>
		/// Creates a CurrencyEditorOwner instance.
		/// </summary>
		protected internal override void CreateEmbeddableEditorOwner()
		{
			// This always replaces any existing owner, unlike the Owner getter, which creates one
			// only when none exists.
			this.embeddableOwner = new CurrencyEditorOwner(this);
		}

		#endregion // CreateEmbeddableEditorOwner

		#region About

		/// <summary>
		/// Displays the UltraCurrencyEditor About dialog box, which provides information about the assembly and version, and when it was last built.
		/// </summary>
		[ DesignOnly(true)
			, ParenthesizePropertyName(true)
			, LocalizedDescription("LD_UltraCurrencyEditor_P_About")
			, LocalizedCategory("LC_Design")
			, Editor(typeof(Infragistics.Shared.AboutDialogEditor), typeof(System.Drawing.Design.UITypeEditor))
			, EditorBrowsable( EditorBrowsableState.Never )
			, DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public object About
		{
			get
			{
				//used by the AboutDialogEditor
				return null;							
			}
		}

		#endregion // About	

		#endregion // Properties

		#region IUltraLicensedComponent Members

		/// <summary>
		/// Null when the constructor could not find a license file.
		/// </summary>
		Infragistics.Shared.UltraLicense IUltraLicensedComponent.License
		{
			get { return this.license; }
		}

		#endregion
	}

	#region CurrencyEditorOwner
	/// <summary>
	/// Provides the <see cref="EmbeddableEditorBase"/> object with information about the host control.
	/// </summary>
	public class CurrencyEditorOwner : NumericEditorOwnerBase
	{
		#region CONSTRUCTORS
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="control"></param>
		public CurrencyEditorOwner(UltraCurrencyEditor control) : base(control)
		{
			if (control == null)
			{
				// The base constructor already throws on null and runs first, so this check is
				// reached only with a non-null control.
				throw new ArgumentException(SR.GetString("LE_V2_Exception_3"));
			}

			this.control = control;
		}
		#endregion //CONSTRUCTORS

		#region PROPERTIES

		#region DataType
		/// <summary>
		/// Returns the variant type: <see cref="System.Decimal"/>.
		/// </summary>
		/// <remarks>
		/// <p class="body">This call returns an Object representing the desired data type of the value of the <see cref="EmbeddableEditorBase"/>.</p>
		/// </remarks>
		/// <returns>Decimal</returns>
		public override System.Type GetDataType(object ownerContext)
		{
			// Decimal matches the type used by Value, MinValue and MaxValue.
			return typeof(System.Decimal);
		}
		#endregion //DataType

		#region GetImageList

		/// <summary>
		/// Returns the collection of images exposed by the control.
		/// </summary>
		/// <returns></returns>
		public override ImageList GetImageList(object ownerContext)
		{
			return ((UltraCurrencyEditor)control).ImageList;
		}
		#endregion //GetImageList

		#region IsNullable
		/// <summary>
		/// Returns true if the control is nullable.
		/// </summary>
		/// <returns></returns>
		/// <remarks>
		/// <p class="body">Various controls such as checkboxes and radio buttons (where the value can be true or false only) are <b>not</b> nullable.</p>
		/// <p class="body">UltraMaskedEdit instances are <b>not</b> nullable if the <b>PromptMode</b> is set to <b>LogicalType</b>.</p>
		/// <p class="body">All other controls are nullable.</p>
		/// <p class="note">You can always override this implementation and call the host's logic for determining nullability.</p>
		/// </remarks>
		public override bool IsNullable(object ownerContext)
		{
			return true;
		}
		#endregion //IsNullable

		#endregion //PROPERTIES
	}
	#endregion //CurrencyEditorOwner
}
