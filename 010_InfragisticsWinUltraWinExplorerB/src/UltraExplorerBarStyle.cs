namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// Specifies the style in which the UltraExplorerBar control appears.
	/// </summary>
	public enum UltraExplorerBarStyle
	{	
		/// <summary>
		/// The explorer bar appears like the Windows explorer bar
		/// </summary>
		ExplorerBar = 0,

		/// <summary>
		/// The explorer bar appears like Microsoft Outlook Bar
		/// </summary>
		Listbar = 1,

		/// <summary>
		/// The explorer bar appears like Microsoft Toolbox Bar
		/// </summary>
		Toolbox = 2
	}
}
