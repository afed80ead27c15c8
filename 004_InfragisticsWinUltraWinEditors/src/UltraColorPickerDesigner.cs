using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms.Design;
using System.Windows.Forms.ComponentModel.Com2Interop;
using Microsoft.Win32;
using System.Windows.Forms;
using System.Drawing;

namespace Infragistics.Win.UltraWinEditors
{
	/// <summary>
	/// Designer for the UltraColorPicker control.
	/// </summary>
	public class UltraColorPickerDesigner : Infragistics.Win.UltraControlDesigner
	{
		#region SelectionRules
		/// <summary>
		/// Overridden. Determines whether the control can be moved, sized, or autoscaled at design-time.
		/// </summary>
		public override System.Windows.Forms.Design.SelectionRules SelectionRules
		{
			get
			{
				UltraColorPicker ultraColorPicker = this.Control as UltraColorPicker;

				if ( null != ultraColorPicker )
				{
					// With AutoSize on, the height follows the font, so only the top and bottom
					// sizing handles are removed; width stays sizeable.
					if ( ultraColorPicker.AutoSize )
						return base.SelectionRules &
							~System.Windows.Forms.Design.SelectionRules.TopSizeable &
							~System.Windows.Forms.Design.SelectionRules.BottomSizeable;
				}

				return base.SelectionRules;
			}
		}
		#endregion SelectionRules

		#region OnSetComponentDefaults
		/// <summary>
		/// Called to initializes a newly created component before it is made visible. 
		/// </summary>
		public override void OnSetComponentDefaults()
		{
			base.OnSetComponentDefaults ();

			UltraColorPicker ultraColorPicker = this.Control as UltraColorPicker;

			if ( null != ultraColorPicker )
			{
				// A newly dropped control starts at its default colour rather than the field's
				// initial value, so the two agree and Color is not serialized.
				ultraColorPicker.Color = ultraColorPicker.DefaultColor;
			}
		}
		#endregion OnSetComponentDefaults
	}
}
