using System;
using System.Windows.Forms;

using Infragistics.Shared;
using Infragistics.Win;
namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// Mapping between a <see cref="KeyActionMappingBase"/>'s <see cref="KeyActionMapping"/> and a ExplorerBarAction.
	/// </summary>
	/// <seealso cref="UltraExplorerBarKeyActionMappingsCollection"/>
	public class UltraExplorerBarKeyActionMapping : KeyActionMappingBase
	{
		#region Constructor

        /// <summary>
		/// Constructor. Initializes a new <see cref="UltraExplorerBarKeyActionMapping"/>
		/// </summary>
		/// <param name="keyCode"><see cref="KeyCode"/></param>
		/// <param name="actionCode"><see cref="ActionCode"/></param>
		/// <param name="stateDisallowed"><see cref="StateDisallowed"/></param>
		/// <param name="stateRequired"><see cref="StateRequired"/></param>
		/// <param name="specialKeysDisallowed"><see cref="SpecialKeysDisallowed"/></param>
		/// <param name="specialKeysRequired"><see cref="SpecialKeysRequired"/></param>
		public UltraExplorerBarKeyActionMapping( 
			Keys keyCode,
			UltraExplorerBarAction actionCode,
			UltraExplorerBarStates stateDisallowed,
			UltraExplorerBarStates stateRequired,
			Infragistics.Win.SpecialKeys specialKeysDisallowed,
			Infragistics.Win.SpecialKeys specialKeysRequired
			)
			:base(
			 keyCode,
			 actionCode,
			 (long)stateDisallowed,
			 (long)stateRequired,
			 specialKeysDisallowed,
			 specialKeysRequired
			 ) 
		{
		}

		#endregion // Constructor
		#region Public Methods and Properties
		/// <summary>
		/// Determines the internal action performed when ActionCode occurs.
		/// </summary>
		[ LocalizedDescription("LD_UltraExplorerBarKeyActionMapping_P_ActionCode") ]
		public UltraExplorerBarAction ActionCode
		{
			// Stored in the base as a general action code and cast back to the enum here.
			get	{ return (UltraExplorerBarAction) base.ActionCode; }
			set
			{
				// Values outside the enum are rejected, so a cast integer cannot store an unknown
				// action.
				if ( false == Enum.IsDefined( typeof( UltraExplorerBarAction ), value ) )		
                    throw new ArgumentException( SR.GetString("LE_V2_Exception_21"));
				
				// Only reached after validation, so the base never holds an undefined action code.
				base.ActionCode = value;
			}
		}
		/// <summary>
		/// Bitmask representing states that will prevent this mapping from being applicable.
		/// </summary>
        [ LocalizedDescription("LD_UltraExplorerBarKeyActionMapping_P_StateDisallowed") ]
		public UltraExplorerBarStates StateDisallowed
		{
			get	{ return ( UltraExplorerBarStates) base.StateDisallowed; }
			// The base keeps the state mask as a number, so flag values are passed as a long.
			set	{ base.StateDisallowed = (long) value; }
		}
		/// <summary>
		/// Bitmask representing states required for this mapping to be applicable.
		/// </summary>
        [ LocalizedDescription("LD_UltraExplorerBarKeyActionMapping_P_StateRequired") ]
		public UltraExplorerBarStates StateRequired
		{
			get	{ return ( UltraExplorerBarStates) base.StateRequired; }
			// Same conversion as StateDisallowed; a mapping applies only when all required state
			// bits are present.
			set {	base.StateRequired = (long) value; }
		}
		#endregion // Public Methods and Properties
	}
}
