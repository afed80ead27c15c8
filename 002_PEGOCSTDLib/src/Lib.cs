/*
 * Declares the COM surface of a charting control for .NET code: an IDispatch event interface and a
 * set of int enums that name numeric option codes. The event methods are matched to incoming calls
 * by their DispId. Nothing here holds state or runs code, so correctness rests on the GUID, the
 * DispIds and the enum values matching the COM side. Most enums number their members from 0 by
 * position. Reordering or inserting a member therefore silently changes the codes that follow it.
 */
namespace PEGOCSTDLib
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// ComImport with this Guid binds the interface to an existing COM dispinterface. Because it is
	/// IDispatch-only, calls arrive through Invoke and are matched by the DispId attributes. Method
	/// order here does not matter, but each DispId must stay unchanged.
	/// </summary>
	[ComImport, Guid("54754FB6-0965-4FAB-BD2C-16C159671E63"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface _DPegocStdEvents
	{
		/// <summary>
		/// Parameters declared ref are passed by reference through the dispatch call. A handler may
		/// overwrite SBCode and SBPos, and the new values go back to the caller; the same holds for
		/// every other ref parameter in this interface.
		/// </summary>
		[DispId(1)]
		void VertScroll(ref short SBCode, ref short SBPos);
		[DispId(2)]
		void ParamUpdate();
		[DispId(3)]
		void SubsetHotSpot(ref short DblClk, ref short subsetindex);
		[DispId(4)]
		void PointHotSpot(ref short DblClk, ref int pointindex);
		[DispId(5)]
		void GraphHotSpot(ref short DblClk, ref short nAxis, ref double Xval, ref double Yval);
		/// <summary>
		/// Unlike SubsetHotSpot, which takes a short index, TableHotSpot and DataHotSpot pass
		/// subset and point indices as 32-bit ints. A handler signature must use int here to match
		/// the COM type.
		/// </summary>
		[DispId(6)]
		void TableHotSpot(ref short DblClk, ref int subsetindex, ref int pointindex);
		[DispId(7)]
		void DataHotSpot(ref short DblClk, ref int subsetindex, ref int pointindex);
		[DispId(8)]
		void CursorMoved();
		[DispId(9)]
		void GraphAnnotHotSpot(ref short DblClk, ref short nIndex);
		[DispId(10)]
		void XAxisAnnotHotSpot(ref short DblClk, ref short nIndex);
		[DispId(11)]
		void YAxisAnnotHotSpot(ref short DblClk, ref short nIndex);
		[DispId(12)]
		void HorzLineAnnotHotSpot(ref short DblClk, ref short nIndex);
		[DispId(13)]
		void VertLineAnnotHotSpot(ref short DblClk, ref short nIndex);
		[DispId(14)]
		void ZoomIn();
		[DispId(15)]
		void ZoomOut();
		[DispId(16)]
		void HorzScroll(ref short SBCode, ref short SBPos);
		[DispId(17)]
		void PreCursorMove();
		[DispId(18)]
		void CustomizeDlg();
		[DispId(19)]
		void PopupMenu();
		[DispId(20)]
		void MainTitle(ref short DblClk);
		[DispId(21)]
		void SubTitle(ref short DblClk);
		[DispId(22)]
		void MultiSubTitle(ref short DblClk, ref short nIndex, ref short nJustification);
		[DispId(23)]
		void MultiBottomTitle(ref short DblClk, ref short nIndex, ref short nJustification);
		[DispId(24)]
		void YAxisLabel(ref short DblClk, ref short nAxis, ref short nRight);
		[DispId(25)]
		void XAxisLabel(ref short DblClk, ref short nTop);
		[DispId(26)]
		void YAxis(ref short DblClk, ref short nAxis, ref short nRight, ref double Yval);
		[DispId(27)]
		void XAxis(ref short DblClk, ref short nTop, ref double Xval);
		/// <summary>
		/// szData is marshalled as a BSTR by reference, so a handler can hand back a different
		/// string in place of the one it received.
		/// </summary>
		[DispId(28)]
		void CustomGridNumbers(ref short nAxisType, ref short nAxisIndex, ref double dNumber, [MarshalAs(UnmanagedType.BStr)] ref string szData);
		[DispId(29)]
		void TableAnnotation(ref short DblClk, ref short nIndex, ref int nRow, ref int nColumn);
		[DispId(30)]
		void CustomMenu(ref short menuindex, ref short submenuindex);
		[DispId(31)]
		void PreHScroll();
		[DispId(32)]
		void PreVScroll();
		[DispId(33)]
		void GridNumber(ref short DblClk, ref short nType, ref short nAxis, ref double dNumber);

		#region OCX Events Methods
		/// <summary>
		/// The DispIds from -600 to -607 are the standard OLE stock event ids for click,
		/// double-click, key and mouse events. They must keep these exact values rather than follow
		/// the 1 to 33 sequence above.
		/// </summary>
		[DispId(-600)]
		void Click();
		[DispId(-601)]
		void DblClick();
		/// <summary>
		/// KeyCode is by reference while Shift is by value, so only the key code can be written
		/// back by a handler.
		/// </summary>
		[DispId(-602)]
		void KeyDown(ref short KeyCode, short Shift);
		[DispId(-603)]
		void KeyPress(ref short KeyAscii);
		[DispId(-604)]
		void KeyUp(ref short KeyCode, short Shift);
		/// <summary>
		/// X and Y carry the stdole pixel-position aliases, which mark them as pixel coordinates in
		/// the type library. Unlike the key events, the mouse events pass all four arguments by
		/// value.
		/// </summary>
		[DispId(-605)]
		void MouseDown(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);
		[DispId(-606)]
		void MouseMove(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);
		[DispId(-607)]
		void MouseUp(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);
		#endregion
	}

	/// <summary>
	/// As in every enum here without explicit values, members are numbered by position, here 0 to
	/// 3, and the underlying type is int.
	/// </summary>
	public enum eAllowUserInterface
	{
		PEAUI_NONE,
		PEAUI_ALL,
		PEAUI_DISABLEKEYBOARD,
		PEAUI_DISABLEMOUSE,
	}

	public enum eAllowZooming
	{
		PEAZ_NONE,
		PEAZ_HORIZONTAL,
		PEAZ_VERTICAL,
		PEAZ_HORZANDVERT,
	}

	public enum eAutoXData
	{
		PEAXD_INCLUDE_SAT_SUN,
		PEAXD_INCLUDE_NO_WEEKENDS,
	}

	public enum eBestFitDegree
	{
		PEBFD_2ND,
		PEBFD_3RD,
		PEBFD_4TH,
	}

	public enum eBitmapStyle
	{
		PEBS_NO_BMP,
		PEBS_STRETCHBLT,
		PEBS_TILED_BITBLT,
		PEBS_BITBLT_TOP_LEFT,
		PEBS_BITBLT_TOP_CENTER,
		PEBS_BITBLT_TOP_RIGHT,
		PEBS_BITBLT_BOTTOM_LEFT,
		PEBS_BITBLT_BOTTOM_CENTER,
		PEBS_BITBLT_BOTTOM_RIGHT,
		PEBS_BITBLT_CENTER,
	}

	public enum eCursorMode
	{
		PECM_NOCURSOR,
		PECM_POINT,
		PECM_DATACROSS,
		PECM_DATASQUARE,
		PECM_FLOATINGY,
		PECM_FLOATINGXY,
		PECM_FLOATINGXONLY,
		PECM_FLOATINGYONLY,
	}

	public enum eCursorPromptLocation
	{
		PECPL_TOP_LEFT,
		PECPL_TOP_RIGHT,
	}

	public enum eCursorPromptStyle
	{
		PECPS_NONE,
		PECPS_XVALUE,
		PECPS_YVALUE,
		PECPS_XYVALUES,
	}

	/// <summary>
	/// PECG_COARSE through PECG_MOREFINE take 0 to 3, and PECG_EXTRAFINE is pinned at 5. No member
	/// has the value 4, so casting 4 to this enum yields an unnamed value.
	/// </summary>
	public enum eCurveGranularity
	{
		PECG_COARSE,
		PECG_MEDIUM,
		PECG_FINE,
		PECG_MOREFINE,
		PECG_EXTRAFINE = 5,
	}

	public enum eCustomMenu
	{
		PECM_SHOW,
		PECM_GRAYED,
		PECM_HIDE,
	}

	public enum eCustomMenuLocation
	{
		PECML_TOP,
		PECML_ABOVE_SEPARATOR,
		PECML_BELOW_SEPARATOR,
		PECML_BOTTOM,
	}

	public enum eCustomMenuState
	{
		PECMS_UNCHECKED,
		PECMS_CHECKED,
	}

	/// <summary>
	/// Each member's value equals the digit count in its name: PEDP_NODECIMALS is 0 and
	/// PEDP_SEVENDECIMALS is 7.
	/// </summary>
	public enum eDataPrecision
	{
		PEDP_NODECIMALS,
		PEDP_ONEDECIMAL,
		PEDP_TWODECIMALS,
		PEDP_THREEDECIMALS,
		PEDP_FOURDECIMALS,
		PEDP_FIVEDECIMALS,
		PEDP_SIXDECIMALS,
		PEDP_SEVENDECIMALS,
	}

	public enum eDataShadows
	{
		PEDS_NONE,
		PEDS_SHADOWS,
		PEDS_3D,
	}

	public enum eDateTimeMode
	{
		PEDTM_NONE,
		PEDTM_VB,
		PEDTM_DELPHI,
	}

	public enum eDayLabelType
	{
		PEDLT_3_CHAR,
		PEDLT_1_CHAR,
		PEDLT_NO_DAY_PROMPT,
		PEDLT_NO_DAY_NUMBER,
	}

	public enum eDefOrientation
	{
		PEDO_DRIVERDEFAULT,
		PEDO_LANDSCAPE,
		PEDO_PORTRAIT,
	}

	public enum eExportDestDef
	{
		PEEDD_CLIPBOARD,
		PEEDD_FILE,
		PEEDD_PRINTER,
	}

	public enum eExportSizeDef
	{
		PEESD_NO_SIZE_OR_PIXEL,
		PEESD_MILLIMETERS,
		PEESD_INCHES,
		PEESD_POINTS,
	}

	public enum eExportTypeDef
	{
		PEETD_METAFILE,
		PEETD_BMP,
		PEETD_JPEG,
		PEETD_PNG,
		PEETD_TEXT,
	}

	public enum eFontSize
	{
		PEFS_LARGE,
		PEFS_MEDIUM,
		PEFS_SMALL,
	}

	public enum eForceVerticalPoints
	{
		PEFVP_AUTO,
		PEFVP_VERT,
		PEFVP_HORZ,
		PEFVP_SLANTED,
	}

	public enum eGradientStyle
	{
		PEGS_NO_GRADIENT,
		PEGS_VERTICAL,
		PEGS_HORIZONTAL,
	}

	public enum eGraphAnnotMoveable
	{
		PEGAM_NOT_MOVEABLE,
		PEGAM_POINTER,
	}

	/// <summary>
	/// Members count up from 0 by position, so PEGAT_EXTRA_THINSOLID is 90. PEGAT_ARROW_N is pinned
	/// at 92, leaving 91 without a name. The arrows run to 99, the obstacle members take 100 to
	/// 103, and PEGAT_NOSYMBOL_MOVABLE takes 104. Inserting a member above the pin shifts every
	/// implicit value before it.
	/// </summary>
	public enum eGraphAnnotationType
	{
		PEGAT_NOSYMBOL,
		PEGAT_PLUS,
		PEGAT_CROSS,
		PEGAT_DOT,
		PEGAT_DOTSOLID,
		PEGAT_SQUARE,
		PEGAT_SQUARESOLID,
		PEGAT_DIAMOND,
		PEGAT_DIAMONDSOLID,
		PEGAT_UPTRIANGLE,
		PEGAT_UPTRIANGLESOLID,
		PEGAT_DOWNTRIANGLE,
		PEGAT_DOWNTRIANGLESOLID,
		PEGAT_SMALL_PLUS,
		PEGAT_SMALL_CROSS,
		PEGAT_SMALL_DOT,
		PEGAT_SMALL_DOTSOLID,
		PEGAT_SMALL_SQUARE,
		PEGAT_SMALL_SQUARESOLID,
		PEGAT_SMALL_DIAMOND,
		PEGAT_SMALL_DIAMONDSOLID,
		PEGAT_SMALL_UPTRIANGLE,
		PEGAT_SMALL_UPTRIANGLESOLID,
		PEGAT_SMALL_DOWNTRIANGLE,
		PEGAT_SMALL_DOWNTRIANGLESOLID,
		PEGAT_LARGE_PLUS,
		PEGAT_LARGE_CROSS,
		PEGAT_LARGE_DOT,
		PEGAT_LARGE_DOTSOLID,
		PEGAT_LARGE_SQUARE,
		PEGAT_LARGE_SQUARESOLID,
		PEGAT_LARGE_DIAMOND,
		PEGAT_LARGE_DIAMONDSOLID,
		PEGAT_LARGE_UPTRIANGLE,
		PEGAT_LARGE_UPTRIANGLESOLID,
		PEGAT_LARGE_DOWNTRIANGLE,
		PEGAT_LARGE_DOWNTRIANGLESOLID,
		PEGAT_POINTER,
		PEGAT_THIN_SOLIDLINE,
		PEGAT_DASH_LINE,
		PEGAT_DOT_LINE,
		PEGAT_DASH_DOTLINE,
		PEGAT_DASH_DOTDOTLINE,
		PEGAT_MEDIUM_SOLIDLINE,
		PEGAT_THICK_SOLIDLINE,
		PEGAT_LINECONTINUE,
		PEGAT_TOPLEFT,
		PEGAT_BOTTOMRIGHT,
		PEGAT_RECT_THIN,
		PEGAT_RECT_DASH,
		PEGAT_RECT_DOT,
		PEGAT_RECT_DASHDOT,
		PEGAT_RECT_DASHDOTDOT,
		PEGAT_RECT_MEDIUM,
		PEGAT_RECT_THICK,
		PEGAT_RECT_FILL,
		PEGAT_ROUNDRECT_THIN,
		PEGAT_ROUNDRECT_DASH,
		PEGAT_ROUNDRECT_DOT,
		PEGAT_ROUNDRECT_DASHDOT,
		PEGAT_ROUNDRECT_DASHDOTDOT,
		PEGAT_ROUNDRECT_MEDIUM,
		PEGAT_ROUNDRECT_THICK,
		PEGAT_ROUNDRECT_FILL,
		PEGAT_ELLIPSE_THIN,
		PEGAT_ELLIPSE_DASH,
		PEGAT_ELLIPSE_DOT,
		PEGAT_ELLIPSE_DASHDOT,
		PEGAT_ELLIPSE_DASHDOTDOT,
		PEGAT_ELLIPSE_MEDIUM,
		PEGAT_ELLIPSE_THICK,
		PEGAT_ELLIPSE_FILL,
		PEGAT_DASH,
		PEGAT_PIXEL,
		PEGAT_START_POLY,
		PEGAT_ADDPOLYPOINT,
		PEGAT_ENDPOLYGON,
		PEGAT_ENDPOLYLINE_THIN,
		PEGAT_ENDPOLYLINE_MEDIUM,
		PEGAT_ENDPOLYLINE_THICK,
		PEGAT_ENDPOLYLINE_DASH,
		PEGAT_ENDPOLYLINE_DOT,
		PEGAT_ENDPOLYLINE_DASHDOT,
		PEGAT_ENDPOLYLINE_DASHDOTDOT,
		PEGAT_START_TEXT,
		PEGAT_ADD_TEXT,
		PEGAT_PARAGRAPH,
		PEGAT_MEDIUM_THINSOLID,
		PEGAT_MEDIUM_THICKSOLID,
		PEGAT_EXTRA_THICKSOLID,
		PEGAT_EXTRA_THINSOLID,
		PEGAT_ARROW_N = 92,
	  PEGAT_ARROW_NE,
	  PEGAT_ARROW_E,
	  PEGAT_ARROW_SE,
	  PEGAT_ARROW_S,
		PEGAT_ARROW_SW,
	  PEGAT_ARROW_W,
	  PEGAT_ARROW_NW,
		PEGAT_SMALL_OBSTACLE,
		PEGAT_MEDIUM_OBSTACLE,
		PEGAT_LARGE_OBSTACLE,
		PEGAT_RECT_OBSTACLE,
		PEGAT_NOSYMBOL_MOVABLE,
	}

	public enum eGraphPlusTable
	{
		PEGPT_GRAPH,
		PEGPT_TABLE,
		PEGPT_BOTH,
	}

	public enum eGridLineControl
	{
		PEGLC_BOTH,
		PEGLC_YAXIS,
		PEGLC_XAXIS,
		PEGLC_NONE,
	}

	public enum eGridStyle
	{
		PEGS_THIN,
		PEGS_THICK,
		PEGS_DOT,
		PEGS_DASH,
		PEGS_ONEPIXEL,
	}

	public enum eHScrollStyle
	{
		PEHSS_SCROLLING_POINTLABELS,
		PEHSS_STATIONARY_POINTLABELS,
	}

	public enum eHatchType
	{
		PEHS_HORIZONTAL,
		PEHS_VERTICAL,
		PEHS_FDIAGONAL,
		PEHS_BDIAGONAL,
		PEHS_CROSS,
		PEHS_DIAGCROSS,
	}

	public enum eHideIntersectingText
	{
		PEHIT_NO_HIDING,
		PEHIT_HIDE,
		PEHIT_HIDE_POINTER_TOP_RIGHT,
		PEHIT_HIDE_POINTER_TOP_LEFT,
		PEHIT_HIDE_POINTER_BOTTOM_LEFT,
		PEHIT_HIDE_POINTER_BOTTOM_RIGHT,
	}

	public enum eHotSpotSize
	{
		PEHSS_SMALL,
		PEHSS_MEDIUM,
		PEHSS_LARGE,
	}

	/// <summary>
	/// The explicit values keep each member numerically equal to the PEGAT member of the same
	/// symbol. For example, LAT_THIN_SOLIDLINE = 38 matches PEGAT_THIN_SOLIDLINE, and
	/// LAT_MEDIUM_THINSOLID = 87 and LAT_ARROW_N = 92 match likewise. Casting between the two enums
	/// therefore keeps the symbol, and the gaps are PEGAT codes this enum leaves out, such as 37
	/// for PEGAT_POINTER.
	/// </summary>
	public enum eLegendAnnotationType
	{
		LAT_NOSYMBOL,
		LAT_PLUS,
		LAT_CROSS,
		LAT_DOT,
		LAT_DOTSOLID,
		LAT_SQUARE,
		LAT_SQUARESOLID,
		LAT_DIAMOND,
		LAT_DIAMONDSOLID,
		LAT_UPTRIANGLE,
		LAT_UPTRIANGLESOLID,
		LAT_DOWNTRIANGLE,
		LAT_DOWNTRIANGLESOLID,
		LAT_SMALL_PLUS,
		LAT_SMALL_CROSS,
		LAT_SMALL_DOT,
		LAT_SMALL_DOTSOLID,
		LAT_SMALL_SQUARE,
		LAT_SMALL_SQUARESOLID,
		LAT_SMALL_DIAMOND,
		LAT_SMALL_DIAMONDSOLID,
		LAT_SMALL_UPTRIANGLE,
		LAT_SMALL_UPTRIANGLESOLID,
		LAT_SMALL_DOWNTRIANGLE,
		LAT_SMALL_DOWNTRIANGLESOLID,
		LAT_LARGE_PLUS,
		LAT_LARGE_CROSS,
		LAT_LARGE_DOT,
		LAT_LARGE_DOTSOLID,
		LAT_LARGE_SQUARE,
		LAT_LARGE_SQUARESOLID,
		LAT_LARGE_DIAMOND,
		LAT_LARGE_DIAMONDSOLID,
		LAT_LARGE_UPTRIANGLE,
		LAT_LARGE_UPTRIANGLESOLID,
		LAT_LARGE_DOWNTRIANGLE,
		LAT_LARGE_DOWNTRIANGLESOLID,
		LAT_THIN_SOLIDLINE = 38,
		LAT_DASH_LINE,
		LAT_DOT_LINE,
		LAT_DASH_DOTLINE,
		LAT_DASH_DOTDOTLINE,
		LAT_MEDIUM_SOLIDLINE,
		LAT_THICK_SOLIDLINE,
		/// <summary>
		/// 72 and 73 line up with PEGAT_DASH and PEGAT_PIXEL. The PEGAT codes from 45 to 71,
		/// covering line-continue, rectangles, round rectangles and ellipses, have no legend
		/// member.
		/// </summary>
		LAT_DASH = 72,
		LAT_PIXEL,
		LAT_MEDIUM_THINSOLID = 87,
		LAT_MEDIUM_THICKSOLID,
		LAT_EXTRA_THICKSOLID,
		LAT_EXTRA_THINSOLID,
		LAT_ARROW_N = 92,
		LAT_ARROW_NE,
		LAT_ARROW_E,
		LAT_ARROW_SE,
		LAT_ARROW_S,
		LAT_ARROW_SW,
		LAT_ARROW_W,
		LAT_ARROW_NW,
	}

	public enum eLegendLocation
	{
		PELL_TOP,
		PELL_BOTTOM,
		PELL_LEFT,
		PELL_RIGHT,
	}

	public enum eLegendStyle
	{
		PELS_2_LINE,
		PELS_1_LINE,
		PELS_1_LINE_INSIDE_AXIS,
		PELS_1_LINE_TOP_OF_AXIS,
		PELS_1_LINE_INSIDE_OVERLAP,
		PELS_1_LINE_LEFT_OF_AXIS,
	}

	/// <summary>
	/// PELAT_THIN_SOLID through PELAT_EXTRA_THIN_SOLID take 0 to 12. Then 13 is skipped before
	/// PELAT_GRIDTICKII = 14 and PELAT_GRIDLINEII = 15.
	/// </summary>
	public enum eLineAnnotationType
	{
		PELAT_THIN_SOLID,
		PELAT_DASH,
		PELAT_DOT,
		PELAT_DASH_DOT,
		PELAT_DASH_DOTDOT,
		PELAT_MEDIUM_SOLID,
		PELAT_THICK_SOLID,
		PELAT_GRIDTICK,
		PELAT_GRIDLINE,
		PELAT_MEDIUM_THIN_SOLID,
		PELAT_MEDIUM_THICK_SOLID,
		PELAT_EXTRA_THICK_SOLID,
		PELAT_EXTRA_THIN_SOLID,
		PELAT_GRIDTICKII = 14,
		PELAT_GRIDLINEII,
		/// <summary>
		/// 1000 sits far above the 0 to 15 line-style range, so it cannot equal any style value.
		/// </summary>
		PELAT_ON_RIGHT_AXIS = 1000,
	}
}
