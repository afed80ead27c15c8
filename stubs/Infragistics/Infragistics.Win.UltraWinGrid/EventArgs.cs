// Stand-in for Infragistics.Win.UltraWinGrid (Infragistics WinForms grid): the event arguments of the grid events.
using System;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinGrid
{
    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
        public UltraGridLayout Layout { get; }
    }

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }

    public class BeforeCellUpdateEventArgs : CancelEventArgs
    {
        public BeforeCellUpdateEventArgs(UltraGridCell cell, object newValue) { Cell = cell; NewValue = newValue; }
        public UltraGridCell Cell { get; }
        public object NewValue { get; }
    }

    public class CancelableRowEventArgs : CancelEventArgs
    {
        public CancelableRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }

    public class BeforeRowsDeletedEventArgs : CancelEventArgs
    {
        public BeforeRowsDeletedEventArgs(UltraGridRow[] rows, bool displayPromptMsg) { Rows = rows; DisplayPromptMsg = displayPromptMsg; }
        public UltraGridRow[] Rows { get; }
        public bool DisplayPromptMsg { get; set; }
    }

    public class AfterSelectChangeEventArgs : EventArgs
    {
        public AfterSelectChangeEventArgs(Type type) { Type = type; }
        /// <summary>typeof(UltraGridRow) or typeof(UltraGridCell): what the selection now holds.</summary>
        public Type Type { get; }
    }

    public class DataErrorInfo
    {
        public DataErrorInfo(UltraGridCell cell, object invalidValue, Exception exception)
        {
            Cell = cell; Row = cell == null ? null : cell.Row; InvalidValue = invalidValue; Exception = exception;
        }
        public UltraGridCell Cell { get; }
        public UltraGridRow Row { get; }
        public object InvalidValue { get; }
        public Exception Exception { get; }
    }

    public class ErrorEventArgs : CancelEventArgs
    {
        public ErrorEventArgs(ErrorType type, string errorText, DataErrorInfo info) { ErrorType = type; ErrorText = errorText; DataErrorInfo = info; }
        public ErrorType ErrorType { get; }
        public string ErrorText { get; set; }
        public DataErrorInfo DataErrorInfo { get; }
    }
}
