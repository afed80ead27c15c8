// Stand-in (rest of Infragistics.Win.UltraWinEditors, UltraWinCalc): the calculator button, its
// collection, the calculator control and the event data the project's CalculatorEngine raises.
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinEditors.UltraWinCalc
{
	/// <summary>Kinds of calculator keys, as CalculatorEngine.PushButton dispatches them.</summary>
	public enum CalculatorButtonType
	{
		Numeric = 0, Operator, OperatorImmediateAction, OperatorPerformImmediateThenPendingCalculations, OperatorPerformPendingCalculations, ActionButton
	}

	/// <summary>Stand-in: a calculator key (Key is the digit, operator or action it stands for).</summary>
	public class CalculatorButton
	{
		public CalculatorButton(string key, CalculatorButtonType type)
		{
			this.Key = key;
			this.Type = type;
			this.Text = key;
		}

		public string Key { get; set; }
		public CalculatorButtonType Type { get; set; }
		public string Text { get; set; }
		public bool Visible { get; set; } = true;
		public Appearance Appearance { get; set; }
		public Appearance HotTrackAppearance { get; set; }
		internal CalculatorButtonCollection Collection { get; set; }
		public int Index { get { return this.Collection == null ? -1 : this.Collection.IndexOf(this); } }
		internal bool ButtonShouldSerialize { get { return this.Text != this.Key || !this.Visible || this.Appearance != null || this.HotTrackAppearance != null; } }

		public void ResetAll()
		{
			this.Text = this.Key;
			this.Visible = true;
			this.Appearance = this.HotTrackAppearance = null;
		}

		internal void ResolveAppearance(UIElement element, ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			Merge(this.Appearance, ref appearance, ref requestedProps);
		}

		internal void ResolveHotTrackingAppearance(UIElement element, ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			Merge(this.HotTrackAppearance, ref appearance, ref requestedProps);
		}

		private static void Merge(Appearance app, ref AppearanceData data, ref AppearancePropFlags requested)
		{
			if (app == null)
				return;
			if ((requested & AppearancePropFlags.BackColor) != 0 && !app.BackColor.IsEmpty) { data.BackColor = app.BackColor; requested &= ~AppearancePropFlags.BackColor; }
			if ((requested & AppearancePropFlags.ForeColor) != 0 && !app.ForeColor.IsEmpty) { data.ForeColor = app.ForeColor; requested &= ~AppearancePropFlags.ForeColor; }
		}
	}

	/// <summary>Stand-in: the keys of a calculator.</summary>
	public class CalculatorButtonCollection : IEnumerable
	{
		private readonly ArrayList list = new ArrayList();
		public int Count { get { return this.list.Count; } }
		public object GetItem(int index) { return this.list[index]; }
		public int IndexOf(CalculatorButton button) { return this.list.IndexOf(button); }
		public void Add(CalculatorButton button) { button.Collection = this; this.list.Add(button); }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: a calculator control: its keys feed a CalculatorEngine.</summary>
	public class UltraCalculator : UltraControlBase
	{
		public CalculatorEngine Engine { get; } = new CalculatorEngine();
		public CalculatorButtonCollection Buttons { get; } = new CalculatorButtonCollection();
		public bool ShowFocus { get; set; } = true;
		public Appearance EditAppearance { get; set; }

		internal void OnCalcButtonClick(CalculatorButton button)
		{
			this.Engine.PushButton(button);
			this.Invalidate();
		}

		internal void ResolveEditAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			if (this.EditAppearance != null && (requestedProps & AppearancePropFlags.BackColor) != 0 && !this.EditAppearance.BackColor.IsEmpty)
			{
				appearance.BackColor = this.EditAppearance.BackColor;
				requestedProps &= ~AppearancePropFlags.BackColor;
			}
		}
	}

	public delegate void BeforeButtonClickedEventHandler(object sender, OnBeforeButtonClickedEventArgs e);
	public delegate void BeforeCalculatePendingEventHandler(object sender, OnCalculatePendingEventArgs e);
	public delegate void BeforeCalculateImmediateEventHandler(object sender, OnCalculateImmediateEventArgs e);
	public delegate void BeforeDefaultCalculationFailEventHandler(object sender, OnDefaultCalculationFailEventArgs e);
	public delegate void CalculatorButtonEventHandler(object sender, CalculatorButtonEventArgs e);

	/// <summary>Before a key is processed; a handler may cancel it or put another key in its place.</summary>
	public class OnBeforeButtonClickedEventArgs : CancelEventArgs
	{
		public OnBeforeButtonClickedEventArgs(CalculatorButton button) { this.Button = button; }
		public CalculatorButton Button { get; set; }
	}

	/// <summary>Before a pending (binary) calculation; a handler may cancel it or change the operands.</summary>
	public class OnCalculatePendingEventArgs : CancelEventArgs
	{
		public OnCalculatePendingEventArgs(string currentValue, string previousValue, string operation)
		{
			this.CurrentValue = currentValue;
			this.PreviousValue = previousValue;
			this.Operation = operation;
		}
		public string CurrentValue { get; set; }
		public string PreviousValue { get; set; }
		public string Operation { get; private set; }
	}

	/// <summary>Before an immediate (one-operand) calculation or action key; a handler may cancel it or change the value.</summary>
	public class OnCalculateImmediateEventArgs : CancelEventArgs
	{
		public OnCalculateImmediateEventArgs(string currentValue, string operation)
		{
			this.CurrentValue = currentValue;
			this.Operation = operation;
		}
		public string CurrentValue { get; set; }
		public string Operation { get; private set; }
	}

	/// <summary>A calculation failed; ErrMsg is what the display shows unless a handler cancels.</summary>
	public class OnDefaultCalculationFailEventArgs : CancelEventArgs
	{
		public OnDefaultCalculationFailEventArgs(string errorMessage, string[] values, string operation)
		{
			this.ErrMsg = errorMessage;
			this.Values = values;
			this.Operation = operation;
		}
		public string ErrMsg { get; set; }
		public string[] Values { get; private set; }
		public string Operation { get; private set; }
	}

	/// <summary>A key was processed.</summary>
	public class CalculatorButtonEventArgs : EventArgs
	{
		public CalculatorButtonEventArgs(CalculatorButton button) { this.Button = button; }
		public CalculatorButton Button { get; private set; }
	}
}
