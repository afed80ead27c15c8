// Stand-in for Infragistics.Win.UltraWinGrid (Infragistics WinForms grid): the enums its callers name.
namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>
    /// These enums keep only some Infragistics members, UltraGridAction above all, so their numeric
    /// values may differ.
    /// </summary>
    public enum UltraGridAction { EnterEditMode, ExitEditMode, AboveCell, BelowCell, AboveRow, BelowRow, NextCellByTab, PrevCellByTab, ToggleCheckCell }
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum ColumnStyle { Default, Edit, DropDown, DropDownList, DropDownValidate, CheckBox }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti }
    public enum FixedHeaderIndicator { Default, Button, None }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum Scrollbars { Default, None, Horizontal, Vertical, Both, Automatic }
    public enum Nullable { Automatic, Null, EmptyString, Nothing, Disallow }
    public enum RowUpdateCancelAction { CancelUpdate, RetainDataAndActivation }
    public enum PerformAutoSizeType { None, VisibleRows, AllRowsInBand }
    public enum ErrorType { Generic, Data }
    public enum SiblingRow { First, Last, Next, Previous }
    public enum SortIndicator { None, Ascending, Descending, Disabled }
}
