/*
 * Keeps the state of a four-function calculator with memory, turning each pressed button into list
 * edits, arithmetic and events. All entry goes through PushButton, which dispatches on the button
 * type to digit entry, action buttons (memory, backspace, clears), pending binary operations or
 * immediate unary operations. Entries live in one list with the newest at index 0, so a pending
 * sum looks like [current, operator, previous], and CurrentValue, CurrentOperator and
 * PreviousValue read fixed slots of it. Values are kept as invariant-culture strings and converted
 * to the regional decimal and group symbols only when DisplayString formats them. Before events
 * let handlers cancel or change values ahead of each step, and a failure sets an error state that
 * blocks all but action buttons until it is cleared, as ClearAll does.
 */
namespace Infragistics.Win.UltraWinEditors.UltraWinCalc
{
	using System;
	using System.Collections;
	using System.Globalization;
	using System.Text;
	using Infragistics.Shared;

	public class CalculatorEngine
	{
		#region Private Members

		/// <summary>
		/// Read by DecimalSymbol only while autoDetectDecimalSymbol is false; in auto mode the
		/// getter asks the current culture instead, so this value is kept but not shown.
		/// </summary>
		string decimalSymbol = ".";
		bool autoDetectDecimalSymbol = true;
		/// <summary>
		/// Same rule as decimalSymbol: GroupSymbol returns it only when autoDetectGroupSymbol is
		/// false.
		/// </summary>
		string groupSymbol = ",";
		bool autoDetectGroupSymbol = true;
		/// <summary>
		/// Digits per group in FormatDisplayString; 0 turns grouping off and the setter rejects
		/// negatives. With 3, the integer part 1234567 shows as 1,234,567.
		/// </summary>
		int groupSize = 3;
		bool digitGrouping = true;
		/// <summary>
		/// Set by PerformPendingCalculations and PerformImmediateCalculation when they store a
		/// result; PushButton raises AfterCalculationComplete at the end of the press and clears
		/// it, so one press fires that event at most once.
		/// </summary>
		bool calculationPerformed = false;

		// to hold and parse our buttons
		ArrayList buttonArrayList = null;

		// A button to hold the last operation to happen
		CalculatorButton lastUsedPendingCalculationOperator = new CalculatorButton( "", CalculatorButtonType.Operator );

		// A button to hold the last value to happen
		CalculatorButton lastPendingValue = new CalculatorButton( "", CalculatorButtonType.Numeric );

		// flag to let us know if the last operation caused an error
		bool errorHasOccured = false;

		// A string to hold our error text
		string errorText = "";

		// a button to hold our memory
		private CalculatorButton memoryValue = new CalculatorButton( "", CalculatorButtonType.Numeric );

		// we just check if a digit is negative, so we can strip it out before display
		int dummySignValue = 1;

		// we need to track the last button clicked so
		// we can appropriately handle digit entry
		CalculatorButton lastButtonPushed = null;
		#endregion

		#region ShouldSerialize / Reset

		/// <summary>
		/// The ShouldSerialize and Reset methods follow the naming pattern the Windows Forms
		/// designer and PropertyGrid look for: a property is persisted only when it differs from
		/// its default, and Reset restores that default.
		/// </summary>
		public bool ShouldSerializeAutoDetectDecimalSymbol()
		{
			return autoDetectDecimalSymbol != true;
		}

		public bool ShouldSerializeAutoDetectGroupSymbol()
		{
			return autoDetectGroupSymbol != true;
		}

		public bool ShouldSerializeDigitGrouping()
		{
			return digitGrouping != true;
		}

		public bool ShouldSerializeGroupSize()
		{
			return groupSize != 3;
		}

		/// <summary>
		/// Persisted only when auto-detect is off and the stored symbol differs from the current
		/// culture's NumberDecimalSeparator; while auto-detect is on the getter never reads the
		/// stored value, so there is nothing to save.
		/// </summary>
		public bool ShouldSerializeDecimalSymbol()
		{
			if ( !autoDetectDecimalSymbol )
			{
				NumberFormatInfo numberFormat = CultureInfo.CurrentCulture.GetFormat( typeof( NumberFormatInfo ) ) as NumberFormatInfo;
				return numberFormat != null && decimalSymbol != numberFormat.NumberDecimalSeparator;
			}

			return false;
		}

		/// <summary>
		/// Same rule as ShouldSerializeDecimalSymbol, checked against the culture's
		/// NumberGroupSeparator.
		/// </summary>
		public bool ShouldSerializeGroupSymbol()
		{
			if ( !autoDetectGroupSymbol )
			{
				NumberFormatInfo numberFormat = CultureInfo.CurrentCulture.GetFormat( typeof( NumberFormatInfo ) ) as NumberFormatInfo;
				return numberFormat != null && groupSymbol != numberFormat.NumberGroupSeparator;
			}

			return false;
		}

		public void ResetDigitGrouping()
		{
			digitGrouping = true;
		}

		public void ResetAutoDetectDecimalSymbol()
		{
			autoDetectDecimalSymbol = true;
		}

		public void ResetAutoDetectGroupSymbol()
		{
			autoDetectGroupSymbol = true;
		}

		public void ResetGroupSize()
		{
			groupSize = 3;
		}

		/// <summary>
		/// Resets to the current culture's separator rather than a fixed character, which makes
		/// ShouldSerializeDecimalSymbol return false right afterwards.
		/// </summary>
		public void ResetDecimalSymbol()
		{
			NumberFormatInfo numberFormat = CultureInfo.CurrentCulture.GetFormat( typeof( NumberFormatInfo ) ) as NumberFormatInfo;
			decimalSymbol = numberFormat == null ? "." : numberFormat.NumberDecimalSeparator;
		}

		public void ResetGroupSymbol()
		{
			NumberFormatInfo numberFormat = CultureInfo.CurrentCulture.GetFormat( typeof( NumberFormatInfo ) ) as NumberFormatInfo;
			groupSymbol = numberFormat == null ? "." : numberFormat.NumberGroupSeparator;
		}

		#endregion // ShouldSerialize / Reset

		#region Properties

		#region Group Symbol
		/// <summary>
		/// Sets the character to use for the group (grouping) character.
		/// </summary>
		public string GroupSymbol
		{
			get
			{
				// Auto mode reads the current culture on every call, so a change of culture shows
				// on the next display without resetting anything.
				if ( autoDetectGroupSymbol )
				{
					return NumberFormatInfo.CurrentInfo.CurrencyGroupSeparator;
				}

				return groupSymbol;
			}

			set
			{
				// Storing a value does not turn auto-detect off; the value only shows once
				// AutoDetectGroupSymbol is false.
				groupSymbol = value;
			}
		}
		#endregion // GroupSymbol

		#region AutoDetectGroupSymbol
		/// <summary>
		/// Determines if the GroupSymbol property should be 
		/// set based on the user's regional settings in the 
		/// Contol Panel
		/// </summary>
		public bool AutoDetectGroupSymbol
		{
			get
			{
				return autoDetectGroupSymbol;
			}

			set
			{
				autoDetectGroupSymbol = value;
			}
		}
		#endregion // AutoDetectGroupSymbol

		#region DecimalSymbol
		/// <summary>
		/// Sets the character to use for the decimal character.
		/// </summary>
		public string DecimalSymbol
		{
			get
			{
				// Auto mode reads the current culture on every call; the stored decimalSymbol is
				// ignored until AutoDetectDecimalSymbol is false.
				if ( autoDetectDecimalSymbol )
				{
					return NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator;
				}

				return decimalSymbol;
			}

			set
			{
				// Storing a value does not turn auto-detect off.
				decimalSymbol = value;
			}
		}
		#endregion // DecimalSymbol

		#region AutoDetectDecimalSymbol
		/// <summary>
		/// Determines if the DecimalSymbol property should be 
		/// set based on the user's regional settings in the 
		/// Contol Panel
		/// </summary>
		public bool AutoDetectDecimalSymbol
		{
			get
			{
				return autoDetectDecimalSymbol;
			}

			set
			{
				autoDetectDecimalSymbol = value;
			}
		}
		#endregion // AutoDetectDecimalSymbol

		#region GroupSize
		/// <summary>
		/// Sets or gets the number of digits to use when grouping.
		/// </summary>
		public int GroupSize
		{
			get
			{
				return groupSize;
			}
    
			set
			{
				// A negative size is rejected; zero is allowed and disables grouping in
				// FormatDisplayString.
				if ( value < 0 )
				{
					throw new ArgumentException( SR.GetString("LER_UltraWinCalculator_GroupSize_Exception") );
				}
				
				groupSize = value;
			}
		} 
		#endregion // GroupSize

		#region DisplayString
		public string DisplayString
		{
			get
			{
				// In the error state the display is the handler-supplied errorText. Otherwise the
				// scan from index 0 finds the first numeric entry, so with [+, 12] (operator
				// pressed, no new digit yet) the display still shows 12. FormatDisplayString can
				// also change the sign stored in CurrentValue, so reading this is not free of side
				// effects. An empty list shows 0 followed by the decimal symbol.
				if( errorHasOccured )
				{
					return this.errorText;
				}
				else
				{
					for ( int i = 0; i < ButtonArrayList.Count; i++ )
					{
						if( ((CalculatorButton)ButtonArrayList[i]).Type == CalculatorButtonType.Numeric )
						{
							return FormatDisplayString( ((CalculatorButton)ButtonArrayList[i]).Key );
						}
					}
					return "0" + DecimalSymbol;
				}
			}

		}
		#endregion  // DisplayString

		#region DigitGrouping
		/// <summary>
		/// Gets or sets the property to use for digit grouping at 
		/// the GroupSize given.
		/// </summary>
		public bool DigitGrouping
		{
			get
			{
				return digitGrouping;
			}
    
			set
			{
				digitGrouping = value;
			}
		}
		#endregion // DigitGrouping

		#region DisplayValue
		public decimal DisplayValue
		{
			get
			{
				// Parses CurrentValue with the invariant culture; CurrentValue is never null and
				// an empty key gives 0. A key decimal cannot parse, such as Infinity from the
				// double path, raises the fail event, which can put the engine in its error state,
				// and 0 is returned, so reading this property can change state.
				try
				{
					if( this.CurrentValue != null && this.CurrentValue.Key.Length > 0 )
					{
						return decimal.Parse( this.CurrentValue.Key, this.FormatProvider );
					}
					else
					{
						return 0;
					}
				}
				catch
				{
					string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
					string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
					string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;

					this.FireCalculationFailEvent(SR.GetString("LDR_UltraCalculator_Exception_UnableToConvertToDecimal"), new string[]{curVal, prevVal}, operVal);
					return 0;
				}
			}
		}
		#endregion // DisplayValue

		#endregion

		#region Constructor
		/// <summary>
		/// All state starts from the field initializers; the button list is created on first use by
		/// ButtonArrayList.
		/// </summary>
		public CalculatorEngine()
		{
		} 
		#endregion // Constructor

		#region Operations

		#region ClearEntry

		public void ClearEntry()
		{
			// Zeroes only the head value and keeps any operator and previous value, so [3, +, 12]
			// becomes [0, +, 12]; with an operator on top only the sign tracker is reset.
			if( this.HasCurrentValue == true )
			{
				this.CurrentValue.Key = "0";
			}

			// ok, we got rid of negative sign so reset it.
			this.dummySignValue = 1;
		}

		#endregion // ClearEntry

		#region BackSpace
		public void BackSpace()
		{
			// Edits the head value's key: a one-character key becomes 0, a key ending in "." loses
			// two characters ("12." becomes "1"), and any other key loses one. If what remains is
			// a single non-digit, as when "-5" drops to "-", the key becomes 0 and the sign
			// tracker is reset. Nothing happens with an operator on top.
			if( this.HasCurrentValue == true )
			{
				if( this.CurrentValue.Key.Length > 0 )
				{
					if( this.CurrentValue.Key.Length == 1 )
					{
						this.CurrentValue.Key = "0";
					}
					else
					{
						if( this.CurrentValue.Key[ this.CurrentValue.Key.Length - 1 ] == '.' )
						{
							this.CurrentValue.Key = this.CurrentValue.Key.Substring( 0, this.CurrentValue.Key.Length - 2 );
						}
						else
						{
							this.CurrentValue.Key = this.CurrentValue.Key.Substring( 0, this.CurrentValue.Key.Length - 1 );

							if( this.CurrentValue.Key.Length == 1 && char.IsNumber( this.CurrentValue.Key, 0 ) == false )
							{
								this.CurrentValue.Key = "0";

								// ok, we got rid of negative sign so reset it.
								this.dummySignValue = 1;
							}
						}
					}
				}
			}

		}
		#endregion   // BackSpace

		#region ClearAll
		public void ClearAll()
		{
			// Full reset of entry state: error flag, list, remembered repeat operation and sign
			// tracker. Memory and errorText stay as they are; errorText is simply not shown once
			// the flag is off.
			this.errorHasOccured = false;
			this.ButtonArrayList.Clear();
			this.ResetLastPendingOperators();
			this.dummySignValue = 1;
		}
		#endregion // ClearAll

		#region MemoryAdd
		public void MemoryAdd()
		{
			// Decimal arithmetic is chosen only when both the current key and the memory key parse
			// as decimals. An empty memory key fails that parse, so the first add after
			// MemoryClear takes the double path, which reads empty memory as 0: current 2.5 with
			// empty memory stores "2.5". Any later failure raises the fail event instead of
			// throwing.
			if ( !this.HasCurrentValue )
			{
				return;
			}
			
			// Check to see if current and memory are decimal values or not
			bool isDecimal = true;
			try
			{
				decimal.Parse( this.CurrentValue.Key, this.FormatProvider );
				decimal.Parse( this.MemoryValue.Key, this.FormatProvider );
			}
			catch
			{
				isDecimal = false;
			}

			try
			{
				if ( isDecimal )
				{
					decimal number = 0;
			
					if ( this.CurrentValue != null && this.CurrentValue.Key != "" )
					{
						number = decimal.Parse( this.CurrentValue.Key, this.FormatProvider );
					}

					this.MemoryAdd( number );
				}
				else
				{
					// The double path also accepts keys decimal cannot read, such as exponent
					// forms or Infinity left by earlier double results, which double.Parse reads
					// with the invariant culture.
					double aDouble = double.Parse( this.CurrentValue.Key, this.FormatProvider );
					double myDouble = (this.MemoryValue.Key != null && this.MemoryValue.Key.Length != 0) 
						? double.Parse( this.MemoryValue.Key, this.FormatProvider )
						: 0.0d;

					myDouble += aDouble;

					this.MemoryValue.Key = myDouble.ToString( this.FormatProvider );
				}
			}
			catch
			{
				string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
				string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
				string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;

				this.FireCalculationFailEvent(SR.GetString("LDR_UltraCalculator_Exception_UnableToConvertToDecimal"), new string[]{curVal, prevVal}, operVal);
			}
		}
		#endregion // MemoryAdd

		#region MemoryAdd (decimal)
		public void MemoryAdd( decimal number )
		{
			// Adds in decimal, reading an empty memory key as 0; a memory key decimal cannot
			// parse, or a sum that overflows decimal, goes to the fail event.
			try
			{
				decimal memNumber = 0;

				if( this.MemoryValue.Key != "" )
				{
					memNumber = decimal.Parse( this.MemoryValue.Key, this.FormatProvider );
				}
			
				memNumber += number;
				this.MemoryValue.Key = memNumber.ToString( this.FormatProvider );
			}
			catch
			{
				string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
				string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
				string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;
				
				string invalid = SR.GetString("LDR_UltraCalculator_Exception_UnableToConvertToDecimal");
				this.FireCalculationFailEvent(invalid, new string[]{curVal, prevVal}, operVal);
			}
		}
		#endregion // MemoryAdd (decimal)

		#region MemoryClear
		public void MemoryClear()
		{
			// The empty key is the no-memory marker that HasMemoryValue tests and that MemoryAdd
			// reads as zero.
			this.memoryValue.Key = "";
		}
		#endregion // MemoryClear

		#region MemoryValue
		public CalculatorButton MemoryValue
		{
			get
			{
				return this.memoryValue;
			}
			set
			{
				this.memoryValue = value;
			}
		}
		#endregion // MemoryValue

		#region MemoryStore (Methods)
		public void MemoryStore()
		{
			// Stores only when the head is numeric; with an operator on top, memory is left
			// unchanged.
			if( this.HasCurrentValue == true )
			{
				this.memoryValue.Key = (string)this.CurrentValue.Key.Clone();
			}
		}

		public void MemoryStore( decimal number )
		{
			// Written with the invariant culture so the key matches every parse in this class;
			// 1.5m is stored as "1.5".
			this.memoryValue.Key = number.ToString( this.FormatProvider );
		}

		public void MemoryStore( string stringValue )
		{
			// Stored as given without a parse check; a key that neither decimal nor double can
			// read makes the next MemoryAdd raise the fail event.
			this.memoryValue.Key = stringValue;
		}
		#endregion // MemoryStore

		#region MemoryRecall
		public void MemoryRecall()
		{
			// Overwrites a numeric head or, with an operator on top, inserts a new numeric head
			// through the CurrentValue setter: [+, 12] becomes [memory, +, 12], ready for =. Empty
			// memory recalls an empty key, which displays as 0.
			if( this.HasCurrentValue == true )
			{
				this.CurrentValue.Key = (string)this.memoryValue.Key.Clone();
			}
			else
			{
				this.CurrentValue = new CalculatorButton( this.memoryValue.Key, CalculatorButtonType.Numeric );
			}
		}
		#endregion // MemoryRecall

		#endregion  // Operations

		#region Events

		#region BeforeButtonClicked
		/// <summary>
		/// Raised first in PushButton; a handler can cancel the whole press or replace the button,
		/// and the engine then works on a copy of the replacement.
		/// </summary>
		public event BeforeButtonClickedEventHandler BeforeButtonClicked;
		#endregion  // BeforeButtonClicked

		#region AfterCalculationComplete
		public event EventHandler AfterCalculationComplete;
		#endregion // AfterCalculationComplete

		#region BeforeCalculatePending
		/// <summary>
		/// Handlers get both operand keys and the operator before a binary operation and may cancel
		/// it or change the operand values.
		/// </summary>
		public event BeforeCalculatePendingEventHandler BeforeCalculatePending;
		#endregion // BeforeCalculatePending
		
		#region AfterCalculatePending
		public event EventHandler AfterCalculatePending;
		#endregion // AfterCalculatePending

		#region BeforeCalculateImmediate
		/// <summary>
		/// Raised before a unary operation with the head value and the operation key; handlers may
		/// cancel it or change the value.
		/// </summary>
		public event BeforeCalculateImmediateEventHandler BeforeCalculateImmediate;
		#endregion // BeforeCalculateImmediate
		
		#region AfterCalculateImmediate
		public event EventHandler AfterCalculateImmediate;
		#endregion // AfterCalculateImmediate

		#region DefaultCalculationFail
		/// <summary>
		/// Raised by FireCalculationFailEvent; cancelling suppresses the error state, otherwise the
		/// handler's message becomes the display text.
		/// </summary>
		public event BeforeDefaultCalculationFailEventHandler DefaultCalculationFail;
		#endregion // DefaultCalculationFail

		#region BeforeActionButtonPressed
		/// <summary>
		/// Shares the immediate-calculation delegate type; the args carry the head value and the
		/// action key, and a changed value is written back even when the press is cancelled.
		/// </summary>
		public event BeforeCalculateImmediateEventHandler BeforeActionButtonPressed;

		#endregion // BeforeActionButtonPressed
		
		#region AfterActionButtonPressed
		public event EventHandler AfterActionButtonPressed;
		#endregion // AfterActionButtonPressed

		#region AfterButtonClicked
		/// <summary>
		/// Raised from PushButton's finally block with the button as the caller passed it, so it
		/// fires even for presses ignored in the error state, but not when BeforeButtonClicked
		/// cancels.
		/// </summary>
		public event CalculatorButtonEventHandler AfterButtonClicked;
		#endregion  // AfterButtonClicked

		#endregion  // Events

		#region ErrorHandling

		#region HasErrorOccurred
		public bool HasErrorOccurred
		{
			get
			{
				return errorHasOccured;
			}
		}
		#endregion // HasErrorOccurred

		#endregion // ErrorHandling

		#region Memory

		#region HasMemoryValue
		public bool HasMemoryValue
		{
			get
			{
				// True for any key but the empty string, including "0" after storing a zero value.
				return memoryValue.Key != string.Empty;
			}
		}
		#endregion // HasMemoryValue
		
		#endregion // Memory

		#region PushButton

		/// <summary>
		/// Per press the order is BeforeButtonClicked, one type-specific branch,
		/// AfterCalculationComplete if a result was stored, then recording lastButtonPushed and
		/// raising AfterButtonClicked. A cancel in BeforeButtonClicked returns before all of that,
		/// lastButtonPushed included, so the next digit's clear-or-append choice still looks at the
		/// earlier button.
		/// </summary>
		public void PushButton( CalculatorButton calcButton )
		{
			OnBeforeButtonClickedEventArgs changing = new OnBeforeButtonClickedEventArgs( calcButton );
			this.OnBeforeButtonClicked( this, changing );
			if( changing.Cancel == true )
				return;
			try
			{
				// Built from the possibly replaced key and type, so edits below, such as turning
				// an empty key into "0", never touch the caller's object.
				CalculatorButton button = new CalculatorButton( changing.Button.Key,changing.Button.Type );

				// In the error state only action buttons get through, which is how C can clear the
				// error; ignored presses still run the finally block.
				if( this.errorHasOccured == true  && button.Type != CalculatorButtonType.ActionButton )
				{
					return;
				}

				switch( button.Type )
				{
					case CalculatorButtonType.Numeric:
					{
						// A digit after =, a memory button, sqrt, % or 1/x starts a new number,
						// dropping the list and the remembered repeat operation. Otherwise the key
						// is appended to a numeric head or, when the head is an operator or the
						// list is empty, inserted as a new head: [+, 12] and 3 give [3, +, 12].
						// Keys with any character IsStringNumeric rejects are ignored.
						if ( this.ShouldClearExistingText )
						{
							this.ResetLastPendingOperators();
							// Numeric button after calculation
							// should start displaying at the 
							// beginning of the display
							this.ButtonArrayList.Clear();
						}

						// if we have a digit or decimal
						if ( IsStringNumeric( button.Key ) || button.Key == "." )
						{
							// if current value is not null,
							// then append the digit to the current value
							// Note: editing letters aren't allowed
							if( this.HasCurrentValue == true )
							{
								// 0's at the beginning are useless so take it out if not 0
								// unless our value is a 0.something - check for '.' to verify
								if( this.CurrentValue.Key.Length > 1 )
								{
									string val = this.CurrentValue.Key[0].ToString();
									// Drops a leading zero before the next key is appended: "05"
									// becomes "5", so pressing 6 gives "56". InStr returns 0 when
									// "." is absent, so keys like "0.5" keep their zero.
									if( val == "0" && Microsoft.VisualBasic.Strings.InStr( this.CurrentValue.Key,".", Microsoft.VisualBasic.CompareMethod.Text) == 0 )
									{
										this.CurrentValue.Key = this.CurrentValue.Key.Substring( 1 );
									}
								}

								// if this button is already there then we dont need it again
								if( ( button.Key == "." && this.CurrentValue.Key.IndexOf(".") > -1 ) )
								{
									// A second decimal point is dropped.
									return;
								}
								
								// we don't need multiple 0's at the beginning
								if( button.Key == "0"  && 
									this.CurrentValue.Key.IndexOf("0") == 0 &&
									this.CurrentValue.Key.IndexOf(".") == -1 &&
									this.CurrentValue.Key.IndexOf("0") > -1 )
								{
									// A zero pressed on a key that starts with zero and has no
									// point is dropped, so "0" stays "0".
									return;
								}

								// Entries stop at 32 characters; further digits only beep.
								if( this.IsCurrentValueAtMax == true )
								{
									Microsoft.VisualBasic.Interaction.Beep();
								}
								else
								{
									this.CurrentValue.Key = this.CurrentValue.Key + button.Key;
								}
							}
							else
							{
								// since the first value is no longer a Numeric button just insert to beginning of list
								this.ButtonArrayList.Insert( 0, button );
							}
						}
					}
						break; // Case CalculatorButtonType.Numeric:

					case CalculatorButtonType.ActionButton:
					{
						this.PerformActionButton( button );
					}
						break;	// Case CalculatorButtonType.ActionButton:
					
					case CalculatorButtonType.Operator:
					{
						// reset the negative value
						this.dummySignValue = 1;

						// Chaining: with [3, +, 12] a new operator first reduces the list to [15]
						// and is then pushed on top, giving [*, 15]. With [+, 12] there is no new
						// value, so the operator is swapped in place and the press ends. An
						// operator pressed on an empty list is not stored.
						if( this.HasCurrentValue == true && this.ListHasOperator == true && this.HasPreviousValue == true )
						{
							this.PerformPendingCalculations();
						}
						else if( this.ListHasOperator == true )
						{
							// if the only op is the last entered value
							// (pendingoperation w/o a new entered number)
							// change the op to whatever has just been pressed
							this.CurrentOperator = button;
							return;
						}

						// @store current value for future use @see OperatorPerformPendingCalculations
						// and also to store the current value left over after pending calcs.
						if( this.HasCurrentValue == true )
						{
							this.ButtonArrayList.Insert( 0, button );
						}

						// it the user enters an operator
						// then presses = without a digit
						// we need to clear out all values
						this.ResetLastPendingOperators();
					}
						break; // Case CalculatorButtonType.Operator:
					
					case CalculatorButtonType.OperatorImmediateAction:
					{
						// PerformImmediateCalculation handles sqrt, %, 1/x and +/-; the pending
						// operator and previous value are left in place.
						if( button != null )
						{
							// Divide by 0 is dividing by 0.0 so don't let '31/' fail
							if( button.Key == "" )
							{
								button.Key = "0";
							}
							
							this.PerformImmediateCalculation( button.Key );
						}
						// With the remembered operation cleared, a following = without a pending
						// operator does nothing instead of repeating the last binary step.
						this.ResetLastPendingOperators();
					}
						break; // Case CalculatorButtonType.OperatorImmediateAction:
					
					case CalculatorButtonType.OperatorPerformImmediateThenPendingCalculations:
					{
						// Applies the unary key to the head, then completes any pending binary
						// operation with the new value: with [4, +, 12] and a key of sqrt the head
						// becomes 2 and the list becomes [14].
						if ( button != null )
						{
							// Divide by 0 is dividing by 0.0 so don't let '31/' fail
							if( button.Key == "" )
							{
								button.Key = "0";
							}

							// perform the action of the current operator, before doing pending calulation
							this.PerformImmediateCalculation( button.Key );

							// immediate calcs can cause pendingval to go away
							if ( this.ListHasOperator )
							{
								this.PerformPendingCalculations();
							}
						}
						this.ResetLastPendingOperators();
					}
						break; // Case CalculatorButtonType.OperatorPerformImmediateThenPendingCalculations:
					
					case CalculatorButtonType.OperatorPerformPendingCalculations:
					{
						// reset the negative value
						this.dummySignValue = 1;

						// normal state: valueNum/(first entry), opr, valueNum, =
						if ( this.ListHasOperator )
						{
							// Don't store the result for next time if we just performed a pending
							if ( this.HasCurrentValue && this.IsStringNumeric( this.CurrentValue.Key ) == true
								&& this.ListHasOperator )
							{
								// store this number for next time
								this.lastPendingValue = this.CurrentValue;
								// The operand on top and the operator are remembered so that
								// pressing = again repeats the step: after 12 + 3 = gives 15, a
								// second = rebuilds [3, +, 15] and gives 18.
								this.lastUsedPendingCalculationOperator = this.CurrentOperator;
							}

							// perform
							this.PerformPendingCalculations();
						}
							// if just did a pending op, and then the user pressed = again
						else if ( this.HasLastPendingOperators )
						{
							// just pretend like the ops and stuff are in place
							this.ButtonArrayList.Insert( 0, this.lastUsedPendingCalculationOperator );
							// Inserting the operator first and the value second leaves the value
							// at index 0 and the operator at 1, the shape
							// PerformPendingCalculations reads.
							this.ButtonArrayList.Insert( 0, this.lastPendingValue );

							// perform
							this.PerformPendingCalculations();
						}

					}
						break; // Case CalculatorButtonType.OperatorPerformPendingCalculations:

					
					default:
						break;
				}

				// Also fires when a Before handler cancelled but changed the value, since those
				// paths set the flag too.
				if( this.calculationPerformed == true )
				{
					this.OnAfterCalculationComplete( this, new EventArgs() );
					this.calculationPerformed = false;
				}
			}
			finally
			{
				// Records the caller's button, not the copy, so ShouldClearExistingText tests the
				// key as passed in even if BeforeButtonClicked replaced it.
				lastButtonPushed = calcButton;
				this.OnAfterButtonClicked( new CalculatorButtonEventArgs( calcButton ) );
			}
		}

		#region IsStringNumeric
		/// <summary>
		/// Checks characters only, not their order: digits, "." and "-" anywhere pass, so "1-2" and
		/// "--" return true, and so does the empty string. char.IsNumber also accepts Unicode
		/// numeric characters beyond 0-9, which the invariant parses can still reject.
		/// </summary>
		protected bool IsStringNumeric( string number )
		{
			for( int i = 0; i < number.Length; i++)
			{
				if( char.IsNumber( number, i ) == false && number[i] != '.' && number[i] != '-' )
				{
					return false;
				}
			}

			return true;
		}
		#endregion // IsStringNumeric

		#region FormatDisplayString
		/// <summary>
		/// Turns an invariant key into display text: makes sure a decimal symbol is present, swaps
		/// "." for the regional symbol, inserts group symbols into the integer part and adds a
		/// minus sign that is tracked only in dummySignValue. Text IsStringNumeric rejects, such as
		/// Infinity or NaN from the double path, is returned unchanged.
		/// </summary>
		protected virtual string FormatDisplayString( string displayText )
		{
			if ( IsStringNumeric( displayText ) )
			{
				int decimalSymbolPos = displayText.IndexOf( "." );

				// Before the regional swap, empty text becomes "0.", "12" becomes "12." and ".5"
				// becomes "0.5".
				if ( displayText == "" )
				{
					displayText = "0" + DecimalSymbol;
				}
				else if ( decimalSymbolPos == -1 )
				{
					displayText += DecimalSymbol;
				}
				else if ( decimalSymbolPos == 0 )
				{
					displayText = displayText.Insert( 0, "0" );
				}

				// since the localized decimal symbol doesn't still come as .
				// we need to replace it to work with the regional decimal symbol for now.
				displayText = displayText.Replace( ".", this.DecimalSymbol );

				// get actual position
				decimalSymbolPos = displayText.IndexOf( DecimalSymbol );

				// insert comma characters for readability of string
				if ( GroupSize > 0 )
				{
					// Grouping runs only when the integer part is longer than GroupSize. The loop
					// starts GroupSize digits left of the decimal symbol and walks left; each
					// insert only shifts text to its right, so the next index stays valid. With
					// "." and "," as symbols and size 3, "1234567.5" has the point at 7, gets
					// inserts at 4 then 1, and becomes "1,234,567.5".
					if ( DigitGrouping && displayText.Length > (GroupSize + ( displayText.Length - decimalSymbolPos )) )
					{
						for ( int i = displayText.Length - ( displayText.Length - decimalSymbolPos ) - GroupSize;  i > 0; i -= GroupSize )
						{
							displayText = displayText.Insert( i, GroupSymbol );
						}
					}

					// comma at front of text
					if ( displayText.Length > 2 )
					{
						// A leading sign counts as a digit position in the loop above, so
						// "-123456." first becomes "-,123,456."; this removes the separator right
						// after the sign, giving "-123,456.".
						if ( displayText[0] == '+' || displayText[0] == '-')
						{
							if (displayText[1].ToString() == this.GroupSymbol)
							{
								displayText = displayText[0] + displayText.Substring( 2 );
							}
						}
					}
				}


				// need to check displayed vs value
				try
				{
					string negSign;

					negSign = System.Globalization.NumberFormatInfo.CurrentInfo.NegativeSign;

					decimal.Parse( this.CurrentValue.Key, this.FormatProvider );
					// When dummySignValue is negative but the text has no sign, as for a zero that
					// was negated, the regional negative sign is prefixed to both the display and
					// the head's key, so "0" shows as "-0." and is stored as "-0". The decimal
					// parse gates this step, and any exception just skips it. With an operator on
					// top CurrentValue is a detached default, so the key change is not kept.
					if ( this.dummySignValue < 1 && Microsoft.VisualBasic.Strings.InStr( displayText, negSign, Microsoft.VisualBasic.CompareMethod.Text ) == 0)
					{
						displayText = negSign + displayText;
						this.CurrentValue.Key = negSign + this.CurrentValue.Key;
					}
				}
				catch
				{
				}

			}
			return displayText;
		} 
		#endregion // FormatDisplayString

		#endregion // PushButton

		#region Protected Functions

		#region CurrentValue
		protected CalculatorButton CurrentValue
		{
			// The getter returns the head only when it is numeric, otherwise a new "0" button
			// outside the list, so setting that button's Key changes nothing. The setter replaces
			// a numeric head or inserts a new head, which is how a value is added on top of an
			// operator.
			get
			{
				if ( HasCurrentValue )
				{
					return (CalculatorButton)this.ButtonArrayList[0];
				}
				else
				{
					return new CalculatorButton( "0", CalculatorButtonType.Numeric );
				}
			}

			set
			{
				if ( HasCurrentValue )
				{
					this.ButtonArrayList[0] = value;
				}
				else
				{
					this.ButtonArrayList.Insert( 0, value );
				}
			}
		}
		#endregion // CurrentValue

		#region CurrentOperator
		protected CalculatorButton CurrentOperator
		{
			// The getter returns index 1 whenever any operator is in the list; that slot holds the
			// operator in the [current, operator, previous] shape. The setter instead replaces the
			// first Operator-typed entry wherever it is, which is how PushButton turns [+, 12]
			// into [-, 12].
			get
			{
				if ( ListHasOperator )
				{
					return (CalculatorButton)this.ButtonArrayList[1];
				}
				else
				{
					return null;
				}
			}

			set
			{
				if ( ListHasOperator )
				{
					for ( int i = 0; i < this.ButtonArrayList.Count; i++ )
					{
						if ( ((CalculatorButton)this.ButtonArrayList[i]).Type == CalculatorButtonType.Operator )
						{
							this.ButtonArrayList[i] = value;
							return;
						}
					}
				}
			}
		}
		#endregion // CurrentOperator

		#region PreviousValue
		protected CalculatorButton PreviousValue
		{
			// Index 2 once the list holds two numeric entries, otherwise a new "0" button outside
			// the list.
			get
			{
				if ( HasPreviousValue )
				{
					return (CalculatorButton)this.ButtonArrayList[2];
				}
				else
				{
					return new CalculatorButton( "0", CalculatorButtonType.Numeric );
				}
			}

			set
			{
				if ( HasCurrentValue )
				{
					this.ButtonArrayList[2] = value;
				}
				else
				{
					this.ButtonArrayList.Insert( 2, value );
				}
			}
		}
		#endregion // PreviousValue

		#region HasCurrentValue
		protected bool HasCurrentValue
		{
			// True only when index 0 is numeric; after an operator press the head is the operator,
			// so the next digit becomes a new entry instead of extending the old one.
			get
			{
				if ( this.ButtonArrayList.Count > 0 )
				{
					if ( ((CalculatorButton)this.ButtonArrayList[0]).Type == CalculatorButtonType.Numeric )
					{
						return true;
					}
				}
				return false;
			}
		}
		#endregion // HasCurrentValue

		#region HasPreviousValue
		protected bool HasPreviousValue
		{
			// Counts numeric entries at any index and is true at the second; in [3, +, 12] that is
			// 12.
			get
			{
				int hasValueCounted = 0;
				for ( int i = 0; i < this.ButtonArrayList.Count; i++ )
				{
					if ( ((CalculatorButton)this.ButtonArrayList[i]).Type == CalculatorButtonType.Numeric )
					{
						hasValueCounted++;
						if ( hasValueCounted == 2 )
						{
							return true;
						}
					}
				}
				return false;
			}
		}
		#endregion // HasPreviousValue

		#region ListHasOperator
		protected bool ListHasOperator
		{
			// PushButton stores only numeric and operator entries, so an Operator-typed entry here
			// is the pending binary operator.
			get
			{
				for ( int i = 0; i < this.ButtonArrayList.Count; i++ )
				{
					if ( ((CalculatorButton)this.ButtonArrayList[i]).Type == CalculatorButtonType.Operator )
					{
						return true;
					}
				}
				return false;
			}
		}
		#endregion // ListHasOperator

		#region ButtonArrayList
		protected ArrayList ButtonArrayList
		{
			// Created on first use with room for the three-entry shape; new entries go in at index
			// 0, and ClearAll and each completed binary operation empty it.
			get
			{
				if ( this.buttonArrayList == null )
				{
					this.buttonArrayList = new ArrayList( 3 );
				}
				return this.buttonArrayList;
			}
		}
		#endregion // ButtonArrayList

		#region FireCalculationFailEvent
		protected void FireCalculationFailEvent( string errorMessage, string[] values, string operation )
		{
			// The flag is set before the event is raised; afterwards it stays set with the
			// handler's message as errorText, or is cleared on cancel, leaving errorText with its
			// old value. While set, DisplayString shows errorText and PushButton ignores all but
			// action buttons.
			this.errorHasOccured = true;
			
			OnDefaultCalculationFailEventArgs onDefaultCalculationfail = new OnDefaultCalculationFailEventArgs( errorMessage, values, operation );

			this.OnDefaultCalculationFail( this, onDefaultCalculationfail );

			if ( ! onDefaultCalculationfail.Cancel )
			{
				this.errorText = onDefaultCalculationfail.ErrMsg;

			}
			else
			{
				this.errorHasOccured = false;
			}
		} 
		#endregion // FireCalculationFailEvent

		#endregion  // Protected Functions

		#region Private Functions

		/// <summary>
		/// Raises BeforeActionButtonPressed with the head value, then, unless cancelled, writes the
		/// handler's value back and runs the key: M+ and MS only when no error is pending, MR, MC,
		/// Backspace, C and CE always. Any other key only raises AfterActionButtonPressed. A
		/// cancelled press still writes back a changed value and raises the After event but runs no
		/// action.
		/// </summary>
		private void PerformActionButton( CalculatorButton button )
		{
			OnCalculateImmediateEventArgs e = new OnCalculateImmediateEventArgs( CurrentValue.Key, button.Key );
			this.OnBeforeActionButtonPressed( this, e );
			if ( !e.Cancel )
			{
				if ( ! this.errorHasOccured )
				{
					// With an operator on top CurrentValue is a detached default, so this write is
					// lost, and MemoryAdd and MemoryStore then return without effect.
					this.CurrentValue.Key = e.CurrentValue;
					if ( button.Key == "M+" )
					{
						this.MemoryAdd();
					}
					else if ( button.Key == "MS" )
					{
						this.MemoryStore();
					}
				}

				if ( button.Key == "MR" )
				{
					this.MemoryRecall();
				}
				else if ( button.Key == "MC" )
				{
					this.MemoryClear();
				}
				else if ( button.Key == "Backspace" )
				{
					this.BackSpace();
				}
				else if ( button.Key == "C" )
				{
					this.ClearAll();
				}				
				else if ( button.Key == "CE" )
				{
					this.ClearEntry();
				}


				this.OnAfterActionButtonPressed( this, new EventArgs() );
			}
			else
			{
				// If the changed value is different than the CurrentValue
				if ( e.CurrentValue != CurrentValue.Key )
				{
					CurrentValue.Key = e.CurrentValue;
					this.OnAfterActionButtonPressed( this, new EventArgs() );
				}
			}
		}

		private void PerformPendingCalculations()
		{
			// Needs an operator and two values; with [3, +, 12] it computes previous op current,
			// 12 + 3, and replaces the whole list with [15]. Decimal is used only when both keys
			// parse as decimals before empty keys are set to "0", so an empty operand sends the
			// step down the double path.
			if ( ListHasOperator && HasCurrentValue && HasPreviousValue )
			{
				bool isDecimal = true;
				try
				{
					decimal.Parse(CurrentValue.Key, this.FormatProvider);
					decimal.Parse(PreviousValue.Key, this.FormatProvider);
				}
				catch
				{
					isDecimal = false;
				}

				bool canceled = false;

				// we need to make the Previous value 0 (zero) instead of empty,
				// cause when it is empty it messes up the results.
				if( this.PreviousValue.Key == "" )
				{
					this.PreviousValue.Key = "0";
				}

				// ok, due to the fact that a user can just press = right off, we need to reset the 
				// current to zero so it doesnt cause a problem
				if( this.CurrentValue.Key == "" )
				{
					this.CurrentValue.Key = "0";
				}

				// Handlers may change both operand values or cancel; a cancel that changes the
				// current value installs that value as the only entry and counts as a calculation.
				OnCalculatePendingEventArgs calculatePending = new OnCalculatePendingEventArgs( CurrentValue.Key, PreviousValue.Key, CurrentOperator.Key );
				this.OnBeforeCalculatePending( this, calculatePending );

				canceled = calculatePending.Cancel;

				if ( !canceled )
				{
					try
					{
						// Values a handler made non-numeric skip the step: no result, no event,
						// list unchanged.
						if ( IsStringNumeric( (string)calculatePending.CurrentValue ) && IsStringNumeric( (string)calculatePending.PreviousValue ) )
						{
							try
							{
								object curValue = null;
								object prevValue = null;
								
								if ( isDecimal )
								{
									curValue = decimal.Parse( (string)calculatePending.CurrentValue, this.FormatProvider );
									prevValue = decimal.Parse( (string)calculatePending.PreviousValue, this.FormatProvider );
								}
								else
								{
									curValue = double.Parse( (string)calculatePending.CurrentValue, this.FormatProvider );
									prevValue = double.Parse( (string)calculatePending.PreviousValue, this.FormatProvider );
								}

								// The operator comes from the list. An unknown key leaves curValue
								// as the current operand, which becomes the result. Decimal
								// division by zero throws and reaches the fail event below; double
								// division gives Infinity.
								switch ( CurrentOperator.Key )
								{
									case "/":
										if ( isDecimal )
											curValue = (decimal)prevValue / (decimal)curValue;
										else
											curValue = (double)prevValue / (double)curValue;
										break;
									case "*":
										if ( isDecimal )
											curValue = (decimal)prevValue * (decimal)curValue;
										else
											curValue = (double)prevValue * (double)curValue;
										break;
									case "-":
										if ( isDecimal )
											curValue = (decimal)prevValue - (decimal)curValue;
										else
											curValue = (double)prevValue - (double)curValue;
										break;
									case "+":
										if ( isDecimal )
											curValue = (decimal)prevValue + (decimal)curValue;
										else
											curValue = (double)prevValue + (double)curValue;
										break;
								}

								// Operator and previous value are dropped; the result alone
								// becomes the head, so the next operator press chains from it.
								this.ButtonArrayList.Clear();

								// The result is formatted with the invariant culture, matching
								// every parse in this class, so the stored key always uses "."
								// as its decimal separator.
								CalculatorButton button = new CalculatorButton( Convert.ToString( curValue, this.FormatProvider ), CalculatorButtonType.Numeric );

								this.ButtonArrayList.Insert( 0, button );
								this.calculationPerformed = true;

								this.OnAfterCalculatePending( this, new EventArgs() );
							}
							catch( Exception ex )
							{
								string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
								string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
								string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;
                                this.FireCalculationFailEvent(ex.Message, new string[] { curVal, prevVal }, operVal);
							}											
						}
					}
					catch
					{
						string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
						string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
						string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;
						FireCalculationFailEvent( SR.GetString("LDR_UltraCalculator_Exception_UnableToConvertToDecimal"), new string[]{curVal, prevVal}, operVal);
					}				
				}
				else if( calculatePending.CurrentValue != this.CurrentValue.Key )
				{
					this.ButtonArrayList.Clear();
					CalculatorButton button = new CalculatorButton( calculatePending.CurrentValue, CalculatorButtonType.Numeric );	
					this.ButtonArrayList.Insert( 0, button );
					this.calculationPerformed = true;
					this.OnAfterCalculatePending( this, new EventArgs() );
				}
			}
		}

		/// <summary>
		/// Clears the keys in place rather than replacing the objects; HasLastPendingOperators
		/// reads an empty key in either as nothing to repeat.
		/// </summary>
		private void ResetLastPendingOperators()
		{
			this.lastPendingValue.Key = "";
			this.lastUsedPendingCalculationOperator.Key = "";
		}

		private bool HasLastPendingOperators
		{
			get
			{
				if ( this.lastPendingValue.Key != "" && this.lastUsedPendingCalculationOperator.Key != "" )
				{
					return true;
				}
				return false;
			}
		}

		private void PerformImmediateCalculation( string operation )
		{
			// just check to see if we are initially decimal
			// this is so that it doesnt throw an error if the value is 0.0...
			bool isDecimal = true;
			decimal dtest;
          
			// Probe: if the key does not parse as decimal, or the operation is 1/x of zero, the
			// rest runs in double, where 1/x of 0 gives Infinity instead of throwing.
			try
			{
				dtest = decimal.Parse( this.CurrentValue.Key, this.FormatProvider );

				// pick up the error now or we are going to screw up
				// a lot of stuff.
				if( operation == "1/x" )
					dtest = 1 / dtest;
			}
			catch ( System.Exception ex )
			{	
				isDecimal = false;
				if ( ex is System.DivideByZeroException )
				{
					double check = double.Parse( this.CurrentValue.Key, this.FormatProvider );
					if( check != 0.0 )
						isDecimal = false;
				}
			}

			// Set for +/- on zero: the key is then left alone or only loses its minus, and the
			// sign lives in dummySignValue, which FormatDisplayString renders.
			bool toinifinity = false;

			// Nothing happens with an operator on top.
			if ( this.HasCurrentValue )
			{
				OnCalculateImmediateEventArgs calculateImmediate = new OnCalculateImmediateEventArgs( CurrentValue.Key, operation );
				this.OnBeforeCalculateImmediate( this, calculateImmediate );
				
				bool canceled = false;

				canceled = calculateImmediate.Cancel;

				if ( !canceled )
				{
					try
					{
						if ( IsStringNumeric( calculateImmediate.CurrentValue ) )
						{
							object dblCur = null;

							if ( isDecimal )
							{
								dblCur = decimal.Parse( calculateImmediate.CurrentValue, this.FormatProvider );
							}
							else
							{
								dblCur = double.Parse( calculateImmediate.CurrentValue, this.FormatProvider );
							}

							switch ( operation )
							{
								// Computed in double on either path. A negative value gives NaN,
								// and converting NaN to decimal throws, so sqrt of -4 on the
								// decimal path raises the fail event; the head is then written
								// back as "-4" and the After event still fires.
								case "sqrt":
                                    {
                                    double tempSQ;
                                    try
                                    {
                                        tempSQ = (double.Parse(calculateImmediate.CurrentValue, this.FormatProvider));

                                        tempSQ = System.Math.Sqrt(tempSQ);
                                        if (isDecimal)
                                            dblCur = (decimal)tempSQ;
                                        else
                                            dblCur = tempSQ;
                                    }
                                    catch (System.Exception exSqrt)
                                    {
                                        string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
                                        string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
                                        string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;
                                        FireCalculationFailEvent(exSqrt.Message, new string[] { curVal, prevVal }, operVal);
                                    }
                                    break;
                                    }
								// Multiplies by a scaled decimal, so "50" becomes "0.50".
								case "%":
									if ( isDecimal)
										dblCur = (decimal)dblCur * .01m;
									else
										dblCur = (double)dblCur * .01;
									break;
								// A decimal failure falls back to double, giving a value such as
								// Infinity rather than an error.
								case "1/x":
									try
									{
										if ( isDecimal)
											dblCur = 1 / (decimal)dblCur;
										else
											dblCur = 1.0 / (double)dblCur;
									}
									catch
									{
										isDecimal = false;
										dblCur = double.Parse( calculateImmediate.CurrentValue, this.FormatProvider );
										dblCur = 1.0 / (double)dblCur;
									}
									break;
								// Flips the tracked sign on every press and negates the value. On
								// zero the key is not rewritten: "0" pressed once shows "-0."
								// through FormatDisplayString and is stored as "-0"; pressed
								// again, the minus is stripped back to "0".
								case "+/-":
									this.dummySignValue *= -1;
									bool tozero = false;
									if ( isDecimal )
									{
										if ( (decimal)dblCur == 0 )
											tozero = true;
											dblCur = (decimal)dblCur * -1;
									}
									else
									{
										if ( (double)dblCur == 0 )
											tozero = true;
											dblCur = (double)dblCur * -1;
									}
									if ( tozero )
										toinifinity = true;
									break;
							}
							
							if ( ! toinifinity )
							{
								if( isDecimal )
								{
									this.CurrentValue.Key = ((decimal)dblCur).ToString( this.FormatProvider );
								}
								else
								{
									this.CurrentValue.Key = ((double)dblCur).ToString( this.FormatProvider );
								}
							}
							else if ( this.dummySignValue > 0 )
							{
								this.CurrentValue.Key = this.CurrentValue.Key.Replace( "-", String.Empty );
							}

							// Set even when sqrt failed above, so AfterCalculationComplete also
							// fires for that press.
							this.calculationPerformed = true;
							
							this.OnAfterCalculateImmediate( this, new EventArgs() );
						}
					}
					catch ( System.Exception ex )
					{
						string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
						string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
						string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;
						this.FireCalculationFailEvent( ex.Message, new string[] { curVal, prevVal }, operVal );						
					}
				}
				else if ( calculateImmediate.CurrentValue != this.CurrentValue.Key )
				{
					// A cancelling handler that changed the value still gets it written back, and
					// the change counts as a calculation.
					this.CurrentValue.Key = calculateImmediate.CurrentValue;
					this.calculationPerformed = true;
					this.OnAfterCalculateImmediate( this, new EventArgs() );
				}
			}
		}
		#endregion  // Private Functions

		#region OnEvent

		#region OnBeforeCalculatePending
		/// <summary>
		/// Each On method raises its event only when it has subscribers; being virtual, a derived
		/// class can override it to act before or instead of the handlers.
		/// </summary>
		protected virtual void OnBeforeCalculatePending( object sender, OnCalculatePendingEventArgs e )
		{
			if ( this.BeforeCalculatePending != null )
			{
				this.BeforeCalculatePending( this, e );
			}
		}
		#endregion // OnBeforeCalculatePending

		#region OnAfterCalculatePending
		protected virtual void OnAfterCalculatePending( object sender, EventArgs e )
		{
			if ( AfterCalculatePending != null )
			{
				AfterCalculatePending( sender, e );
			}
		}
		#endregion // OnAfterCalculatePending

		#region OnBeforeCalculateImmediate
		protected virtual void OnBeforeCalculateImmediate( object sender, OnCalculateImmediateEventArgs e )
		{
			if ( this.BeforeCalculateImmediate != null )
			{
				this.BeforeCalculateImmediate( this, e );
			}
		}
		#endregion // OnBeforeCalculateImmediate

		#region OnAfterCalculateImmediate
		protected virtual void OnAfterCalculateImmediate( object sender, EventArgs e )
		{
			if ( AfterCalculateImmediate != null )
			{
				AfterCalculateImmediate( sender, e );
			}
		}
		#endregion // OnAfterCalculateImmediate

		#region OnAfterCalculationComplete
		protected virtual void OnAfterCalculationComplete( object sender, EventArgs e )
		{
			if ( AfterCalculationComplete != null )
			{
				AfterCalculationComplete( sender, e );
			}
		}
		#endregion // OnAfterCalculationComplete

		#region OnBeforeButtonClicked
		/// <summary>
		/// PushButton reads Cancel and Button from these args once this returns.
		/// </summary>
		protected virtual void OnBeforeButtonClicked( object sender, OnBeforeButtonClickedEventArgs e )
		{
			if ( this.BeforeButtonClicked != null )
			{
				this.BeforeButtonClicked( sender, e );
			}
		}
		#endregion // OnBeforeButtonClicked

		#region OnBeforeActionButtonPressed
		protected virtual void OnBeforeActionButtonPressed( object sender, OnCalculateImmediateEventArgs e )
		{
			if ( this.BeforeActionButtonPressed != null )
			{
				this.BeforeActionButtonPressed(  sender, e );
			}
		}
		#endregion // OnBeforeActionButtonPressed

		#region OnAfterActionButtonPressed
		protected virtual void OnAfterActionButtonPressed( object sender, EventArgs e )
		{
			if ( AfterActionButtonPressed != null )
			{
				AfterActionButtonPressed( sender, e );
			}
		}
		#endregion // OnAfterActionButtonPressed

		#region OnDefaultCalculationFail
		/// <summary>
		/// FireCalculationFailEvent reads Cancel and ErrMsg from these args once this returns.
		/// </summary>
		protected virtual void OnDefaultCalculationFail( object sender, OnDefaultCalculationFailEventArgs e )
		{
			if ( this.DefaultCalculationFail != null )
			{
				this.DefaultCalculationFail( sender, e );
			}
		}
		#endregion // OnDefaultCalculationFail

		#region OnAfterButtonClicked
		protected virtual void OnAfterButtonClicked( CalculatorButtonEventArgs e )
		{
			if ( this.AfterButtonClicked != null )
			{
				this.AfterButtonClicked( this, e );
			}
		}
		#endregion // OnAfterButtonClicked

		#endregion  // OnEvent

		#region Internal

		#region IsCurrentValueAtMax
		internal bool IsCurrentValueAtMax
		{
			get
			{
				// Counts characters of the raw key, so a sign and a decimal point count toward the
				// 32, while separators added for display do not.
				if ( this.CurrentValue.Key.Length >= 32 )
				{
					return true;
				}
				return false;
			}
		}
		#endregion // IsCurrentValueAtMax

		#region HandleParseError
		/// <summary>
		/// Raises the fail event with a parse message for the given text and reports the outcome:
		/// true with the handler's message when the error state stands, false when a handler
		/// cancelled, in which case errorMessage is whatever errorText held before.
		/// </summary>
		internal bool HandleParseError( string invalidText, out string errorMessage )
		{
			string curVal = this.CurrentValue != null ? this.CurrentValue.Key : String.Empty;
			string prevVal = this.PreviousValue != null ? this.PreviousValue.Key : String.Empty;
			string operVal = this.CurrentOperator != null ? this.CurrentOperator.Key : String.Empty;
			this.FireCalculationFailEvent( SR.GetString("LDR_UltraCalculator_Exception_UnableToParse", invalidText), new string[]{curVal, prevVal}, operVal );
			errorMessage = this.errorText;
			return this.errorHasOccured;
			
		}
		#endregion // HandleParseError

		#region ShouldClearExistingText
		internal bool ShouldClearExistingText
		{
			get
			{
				// Keys after which the next digit starts a fresh number; +/- and Backspace are not
				// among them, so a digit after those is appended to the current entry. Before the
				// first recorded press nothing is cleared.
				if ( this.lastButtonPushed == null )
				{
					return false;
				}
				switch ( this.lastButtonPushed.Key )
				{
					case "=":
					case "MS":
					case "MC":
					case "MR":
					case "M+":
					case "sqrt":
					case "%":
					case "1/x":
					{
						return true;
					}
				}
				return false;
			}
		}
		#endregion // ShouldClearExistingText


		internal IFormatProvider FormatProvider
		{
			get
			{
				// Keys written and parsed by this class use the invariant culture, so they carry
				// "." whatever the region; only FormatDisplayString swaps in DecimalSymbol and
				// GroupSymbol.
				return CultureInfo.InvariantCulture;
			}
		}
		#endregion // Internal
	}
}
