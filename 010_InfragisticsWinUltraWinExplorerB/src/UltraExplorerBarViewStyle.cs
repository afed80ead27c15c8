namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// Specifies the style of the control
	/// </summary>
	public enum UltraExplorerBarViewStyle
	{
		/// <summary>
		/// No additional visual effects that are unique to the control
		/// </summary>
		Default = 0,

		/// <summary>
		/// Windows XP-style visual effects
		/// </summary>
		XP = 1,

		/// <summary>
		/// Windows XP explorer bar-style visual effects
		/// </summary>
		XPExplorerBar = 2,

		/// <summary>
		/// An Office 2000 look similar to Microsoft Outlook 98/2000
		/// </summary>
		Office2000 = 3
    }
}
