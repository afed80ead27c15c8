/*
 * Declares the managed view of a COM control's event interface and of the integer option values
 * used with that control. The event interface is dispatch-only, so a sink that implements it is
 * called through IDispatch by the DispId on each method. Because of that, the DispIds and
 * parameter types must match the type library, while method order and names do not have to. Every
 * enum here is a plain int-backed type without the Flags attribute. Several enums reuse another
 * enum's numbering, so values that look combined or shared only hold where a member is written out
 * explicitly.
 */
namespace PE3DOCSTDLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch and TypeLibType 4096 is FDispatchable, so no vtable
    /// layout is assumed and each call is routed by DispId alone. The GUID identifies the source
    /// interface a sink must expose to be called.
    /// </summary>
    [ComImport]
    [TypeLibType(((short)(4096)))]
    [InterfaceType(((short)(2)))]
    [Guid("D2EBAFD8-2652-4F2B-8CC8-6D042BB68FFB")]
    public interface _DPe3docStdEvents
    {
        
        /// <summary>
        /// Both arguments are shorts passed by reference, so any value a handler assigns is written
        /// back through the reference rather than lost.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void VertScroll(ref short SBCode, ref short SBPos);
        
        /// <summary>
        /// ParamUpdate takes no arguments, so a handler gets nothing from the call itself and must
        /// query the control for whatever it needs.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void ParamUpdate();
        
        /// <summary>
        /// Here subsetindex is a short, but DataHotSpot below passes it as an int. A handler must
        /// declare exactly these types, or the dispatch argument conversion will not match the
        /// signature.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void SubsetHotSpot(ref short DblClk, ref short subsetindex);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void DataHotSpot(ref short DblClk, ref int subsetindex, ref int pointindex);
        
        /// <summary>
        /// Both indexes are 32-bit here, unlike the short indexes in SubsetHotSpot and
        /// PointHotSpot. Code that forwards an index from one event to another may need a narrowing
        /// cast.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void GraphAnnotHotSpot(ref short DblClk, ref short nIndex);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void HorzScroll(ref short SBCode, ref short SBPos);
        
        /// <summary>
        /// The DispIds run 1 to 19 but are not in declaration order; PreHScroll and PreVScroll (16,
        /// 17) sit far from HorzScroll (6) and VertScroll (1). Adding or reordering methods is
        /// harmless as long as each keeps its DispId.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void CustomizeDlg();
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void PopupMenu();
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void MainTitle(ref short DblClk);
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void SubTitle(ref short DblClk);
        
        /// <summary>
        /// MultiSubTitle and MultiBottomTitle share one signature, so a single handler body can
        /// serve both. nIndex and nJustification are by reference, like DblClk.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void MultiSubTitle(ref short DblClk, ref short nIndex, ref short nJustification);
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void MultiBottomTitle(ref short DblClk, ref short nIndex, ref short nJustification);
        
        /// <summary>
        /// szData is marshalled as a BSTR by reference, and dNumber is a by-reference double. A
        /// handler can therefore read the number and replace the string, and the new string is
        /// written back through the reference.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void CustomGridNumbers(ref short nAxisType, ref short nAxisIndex, ref double dNumber, [MarshalAs(UnmanagedType.BStr)] ref string szData);
        
        /// <summary>
        /// nRow and nColumn are 32-bit while DblClk and nIndex are 16-bit. The types must be kept
        /// exactly when the handler is implemented.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void TableAnnotation(ref short DblClk, ref short nIndex, ref int nRow, ref int nColumn);
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void CustomMenu(ref short menuindex, ref short submenuindex);
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void PreHScroll();
        
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void PreVScroll();
        
        /// <summary>
        /// nType is a short by reference, not one of the enums in this namespace, so any mapping to
        /// named values has to be done by the handler.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void GridNumber(ref short DblClk, ref short nType, ref double dNumber);

        /// <summary>
        /// pointindex is a short here, in contrast to the int pointindex in DataHotSpot.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void PointHotSpot(ref short DblClk, ref short pointindex);
        
        /// <summary>
        /// DispIds -600 through -607 are the standard OLE stock event ids DISPID_CLICK,
        /// DISPID_DBLCLICK, DISPID_KEYDOWN, DISPID_KEYPRESS, DISPID_KEYUP, DISPID_MOUSEDOWN,
        /// DISPID_MOUSEMOVE and DISPID_MOUSEUP, in that order.
        /// </summary>
        [DispId(-600)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void Click();
        
        [DispId(-601)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void DblClick();
        
        /// <summary>
        /// KeyCode is by reference but Shift is by value, so only the key code can be written back.
        /// KeyUp follows the same pattern.
        /// </summary>
        [DispId(-602)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void KeyDown(ref short KeyCode, short Shift);
        
        /// <summary>
        /// KeyAscii is by reference, so a handler may overwrite it.
        /// </summary>
        [DispId(-603)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void KeyPress(ref short KeyAscii);
        
        [DispId(-604)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void KeyUp(ref short KeyCode, short Shift);
        
        /// <summary>
        /// All four arguments are by value, so nothing assigned in a handler returns to the caller.
        /// The stdole OLE_XPOS_PIXELS and OLE_YPOS_PIXELS aliases mark X and Y as pixel
        /// coordinates. MouseMove and MouseUp use the identical signature.
        /// </summary>
        [DispId(-605)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void MouseDown(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);

        [DispId(-606)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void MouseMove(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);
        
        [DispId(-607)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        void MouseUp(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);
    }
    
    /// <summary>
    /// PEADL_DATAPOINTLABELS (3) equals PEADL_DATAVALUES (1) | PEADL_POINTLABELS (2) numerically.
    /// Without a Flags attribute, though, only these four values are named.
    /// </summary>
    public enum eAllowDataLabels
    {
        
        PEADL_NONE = 0,
        
        PEADL_DATAVALUES = 1,
        
        PEADL_POINTLABELS = 2,
        
        PEADL_DATAPOINTLABELS = 3,
    }
    
    public enum eAllowUserInterface
    {
        
        PEAUI_NONE = 0,
        
        PEAUI_ALL = 1,
        
        PEAUI_DISABLEKEYBOARD = 2,
        
        PEAUI_DISABLEMOUSE = 3,
    }
    
    public enum eBitmapStyle
    {
        
        PEBS_NO_BMP = 0,
        
        PEBS_STRETCHBLT = 1,
        
        PEBS_TILED_BITBLT = 2,
        
        PEBS_BITBLT_TOP_LEFT = 3,
        
        PEBS_BITBLT_TOP_CENTER = 4,
        
        PEBS_BITBLT_TOP_RIGHT = 5,
        
        PEBS_BITBLT_BOTTOM_LEFT = 6,
        
        PEBS_BITBLT_BOTTOM_CENTER = 7,
        
        PEBS_BITBLT_BOTTOM_RIGHT = 8,
        
        PEBS_BITBLT_CENTER = 9,
    }
    
    /// <summary>
    /// The same three states appear in eMenuControl with different numbers: SHOW is 0 here but 1
    /// there, and HIDE is 2 here but 0 there. Casting one enum to the other through int changes the
    /// meaning.
    /// </summary>
    public enum eCustomMenu
    {
        
        PECM_SHOW = 0,
        
        PECM_GRAYED = 1,
        
        PECM_HIDE = 2,
    }
    
    public enum eCustomMenuLocation
    {
        
        PECML_TOP = 0,
        
        PECML_ABOVE_SEPARATOR = 1,
        
        PECML_BELOW_SEPARATOR = 2,
        
        PECML_BOTTOM = 3,
    }
    
    public enum eCustomMenuState
    {
        
        PECMS_UNCHECKED = 0,
        
        PECMS_CHECKED = 1,
    }
    
    /// <summary>
    /// Each member's value equals its count of decimal places, from 0 to 7. For example,
    /// PEDP_THREEDECIMALS is 3.
    /// </summary>
    public enum eDataPrecision
    {
        
        PEDP_NODECIMALS = 0,
        
        PEDP_ONEDECIMAL = 1,
        
        PEDP_TWODECIMALS = 2,
        
        PEDP_THREEDECIMALS = 3,
        
        PEDP_FOURDECIMALS = 4,
        
        PEDP_FIVEDECIMALS = 5,
        
        PEDP_SIXDECIMALS = 6,
        
        PEDP_SEVENDECIMALS = 7,
    }
    
    public enum eDefOrientation
    {
        
        PEDO_DRIVERDEFAULT = 0,
        
        PEDO_LANDSCAPE = 1,
        
        PEDO_PORTRAIT = 2,
    }
    
    public enum eExportDestDef
    {
        
        PEEDD_CLIPBOARD = 0,
        
        PEEDD_FILE = 1,
        
        PEEDD_PRINTER = 2,
    }
    
    public enum eExportSizeDef
    {
        
        PEESD_NO_SIZE_OR_PIXEL = 0,
        
        PEESD_MILLIMETERS = 1,
        
        PEESD_INCHES = 2,
        
        PEESD_POINTS = 3,
    }
    
    public enum eExportTypeDef
    {
        
        PEETD_METAFILE = 0,
        
        PEETD_BMP = 1,
        
        PEETD_JPEG = 2,
        
        PEETD_PNG = 3,
        
        PEETD_TEXT = 4,
    }
    
    /// <summary>
    /// PEFS_LARGE is 0, so larger numbers mean smaller fonts, and an unset eFontSize field defaults
    /// to PEFS_LARGE.
    /// </summary>
    public enum eFontSize
    {
        
        PEFS_LARGE = 0,
        
        PEFS_MEDIUM = 1,
        
        PEFS_SMALL = 2,
    }
    
    /// <summary>
    /// eGradientStyle and eGridStyle both use the PEGS_ prefix. The member names do not collide
    /// only because each is scoped by its own enum type.
    /// </summary>
    public enum eGradientStyle
    {
        
        PEGS_NO_GRADIENT = 0,
        
        PEGS_VERTICAL = 1,
        
        PEGS_HORIZONTAL = 2,
    }
    
    public enum eGraphAnnotMoveable
    {
        
        PEGAM_NOT_MOVEABLE = 0,
        
        PEGAM_POINTER = 1,
    }
    
    /// <summary>
    /// Values run from 0 to 104 with 91 left unassigned; casting 91 compiles but matches no member.
    /// Entries 1 to 12 are base symbols, and 13 to 24 and 25 to 36 repeat them in the same order. A
    /// small or large variant is therefore the base plus 12 or plus 24, for example PEGAT_DIAMOND
    /// 7, PEGAT_SMALL_DIAMOND 19, PEGAT_LARGE_DIAMOND 31.
    /// </summary>
    public enum eGraphAnnotationType
    {
        
        PEGAT_NOSYMBOL = 0,
        
        PEGAT_PLUS = 1,
        
        PEGAT_CROSS = 2,
        
        PEGAT_DOT = 3,
        
        PEGAT_DOTSOLID = 4,
        
        PEGAT_SQUARE = 5,

        PEGAT_SQUARESOLID = 6,

        PEGAT_DIAMOND = 7,

        PEGAT_DIAMONDSOLID = 8,

        PEGAT_UPTRIANGLE = 9,

        PEGAT_UPTRIANGLESOLID = 10,

        PEGAT_DOWNTRIANGLE = 11,

        PEGAT_DOWNTRIANGLESOLID = 12,

        PEGAT_SMALL_PLUS = 13,

        PEGAT_SMALL_CROSS = 14,
        
        PEGAT_SMALL_DOT = 15,
        
        PEGAT_SMALL_DOTSOLID = 16,
        
        PEGAT_SMALL_SQUARE = 17,
        
        PEGAT_SMALL_SQUARESOLID = 18,
        
        PEGAT_SMALL_DIAMOND = 19,
        
        PEGAT_SMALL_DIAMONDSOLID = 20,
        
        PEGAT_SMALL_UPTRIANGLE = 21,
        
        PEGAT_SMALL_UPTRIANGLESOLID = 22,
        
        PEGAT_SMALL_DOWNTRIANGLE = 23,

        PEGAT_SMALL_DOWNTRIANGLESOLID = 24,

        PEGAT_LARGE_PLUS = 25,

        PEGAT_LARGE_CROSS = 26,

        PEGAT_LARGE_DOT = 27,

        PEGAT_LARGE_DOTSOLID = 28,

        PEGAT_LARGE_SQUARE = 29,

        PEGAT_LARGE_SQUARESOLID = 30,

        PEGAT_LARGE_DIAMOND = 31,

        PEGAT_LARGE_DIAMONDSOLID = 32,

        PEGAT_LARGE_UPTRIANGLE = 33,

        PEGAT_LARGE_UPTRIANGLESOLID = 34,

        PEGAT_LARGE_DOWNTRIANGLE = 35,

        PEGAT_LARGE_DOWNTRIANGLESOLID = 36,

        PEGAT_POINTER = 37,

        PEGAT_THIN_SOLIDLINE = 38,

        PEGAT_DASH_LINE = 39,

        PEGAT_DOT_LINE = 40,

        PEGAT_DASH_DOTLINE = 41,

        PEGAT_DASH_DOTDOTLINE = 42,

        PEGAT_MEDIUM_SOLIDLINE = 43,

        PEGAT_THICK_SOLIDLINE = 44,

        PEGAT_LINECONTINUE = 45,

        PEGAT_TOPLEFT = 46,

        PEGAT_BOTTOMRIGHT = 47,

        PEGAT_RECT_THIN = 48,

        PEGAT_RECT_DASH = 49,

        PEGAT_RECT_DOT = 50,

        PEGAT_RECT_DASHDOT = 51,

        PEGAT_RECT_DASHDOTDOT = 52,

        PEGAT_RECT_MEDIUM = 53,

        PEGAT_RECT_THICK = 54,

        PEGAT_RECT_FILL = 55,

        PEGAT_ROUNDRECT_THIN = 56,

        PEGAT_ROUNDRECT_DASH = 57,

        PEGAT_ROUNDRECT_DOT = 58,

        PEGAT_ROUNDRECT_DASHDOT = 59,

        PEGAT_ROUNDRECT_DASHDOTDOT = 60,

        PEGAT_ROUNDRECT_MEDIUM = 61,

        PEGAT_ROUNDRECT_THICK = 62,

        PEGAT_ROUNDRECT_FILL = 63,

        PEGAT_ELLIPSE_THIN = 64,

        PEGAT_ELLIPSE_DASH = 65,

        PEGAT_ELLIPSE_DOT = 66,

        PEGAT_ELLIPSE_DASHDOT = 67,

        PEGAT_ELLIPSE_DASHDOTDOT = 68,

        PEGAT_ELLIPSE_MEDIUM = 69,

        PEGAT_ELLIPSE_THICK = 70,

        PEGAT_ELLIPSE_FILL = 71,

        PEGAT_DASH = 72,

        PEGAT_PIXEL = 73,

        PEGAT_START_POLY = 74,

        PEGAT_ADDPOLYPOINT = 75,

        PEGAT_ENDPOLYGON = 76,

        PEGAT_ENDPOLYLINE_THIN = 77,

        PEGAT_ENDPOLYLINE_MEDIUM = 78,

        PEGAT_ENDPOLYLINE_THICK = 79,

        PEGAT_ENDPOLYLINE_DASH = 80,

        PEGAT_ENDPOLYLINE_DOT = 81,

        PEGAT_ENDPOLYLINE_DASHDOT = 82,

        PEGAT_ENDPOLYLINE_DASHDOTDOT = 83,

        PEGAT_START_TEXT = 84,

        PEGAT_ADD_TEXT = 85,

        PEGAT_PARAGRAPH = 86,

        PEGAT_MEDIUM_THINSOLID = 87,

        PEGAT_MEDIUM_THICKSOLID = 88,

        PEGAT_EXTRA_THICKSOLID = 89,

        PEGAT_EXTRA_THINSOLID = 90,

        PEGAT_ARROW_N = 92,

        PEGAT_ARROW_NE = 93,

        PEGAT_ARROW_E = 94,

        PEGAT_ARROW_SE = 95,

        PEGAT_ARROW_S = 96,

        PEGAT_ARROW_SW = 97,

        PEGAT_ARROW_W = 98,

        PEGAT_ARROW_NW = 99,

        PEGAT_SMALL_OBSTACLE = 100,

        PEGAT_MEDIUM_OBSTACLE = 101,

        PEGAT_LARGE_OBSTACLE = 102,

        PEGAT_RECT_OBSTACLE = 103,

        PEGAT_NOSYMBOL_MOVABLE = 104,
    }
    
    public enum eGridLineControl
    {
        
        PEGLC_BOTH = 0,
        
        PEGLC_YAXIS = 1,
        
        PEGLC_XAXIS = 2,
        
        PEGLC_NONE = 3,
    }
    
    /// <summary>
    /// PEGS_ONEPIXEL is 4, after PEGS_DASH, so the numeric order is not an order of line width.
    /// </summary>
    public enum eGridStyle
    {
        
        PEGS_THIN = 0,
        
        PEGS_THICK = 1,
        
        PEGS_DOT = 2,
        
        PEGS_DASH = 3,
        
        PEGS_ONEPIXEL = 4,
    }
    
    public enum eHotSpotSize
    {
        
        PEHSS_SMALL = 0,
        
        PEHSS_MEDIUM = 1,
        
        PEHSS_LARGE = 2,
    }
    
    /// <summary>
    /// Every member keeps the same number as its eGraphAnnotationType counterpart, for example
    /// LAT_DIAMOND 7 and LAT_ARROW_N 92. The gaps at 37, 45 to 71, 74 to 86, 91 and 100 and above
    /// are deliberate. Converting an eGraphAnnotationType by int cast keeps the number but can
    /// yield an unnamed value.
    /// </summary>
    public enum eLegendAnnotationType
    {
        
        LAT_NOSYMBOL = 0,
        
        LAT_PLUS = 1,
        
        LAT_CROSS = 2,
        
        LAT_DOT = 3,
        
        LAT_DOTSOLID = 4,
        
        LAT_SQUARE = 5,
        
        LAT_SQUARESOLID = 6,
        
        LAT_DIAMOND = 7,
        
        LAT_DIAMONDSOLID = 8,
        
        LAT_UPTRIANGLE = 9,

        LAT_UPTRIANGLESOLID = 10,

        LAT_DOWNTRIANGLE = 11,

        LAT_DOWNTRIANGLESOLID = 12,

        LAT_SMALL_PLUS = 13,

        LAT_SMALL_CROSS = 14,

        LAT_SMALL_DOT = 15,

        LAT_SMALL_DOTSOLID = 16,

        LAT_SMALL_SQUARE = 17,
        
        LAT_SMALL_SQUARESOLID = 18,
        
        LAT_SMALL_DIAMOND = 19,
        
        LAT_SMALL_DIAMONDSOLID = 20,
        
        LAT_SMALL_UPTRIANGLE = 21,
        
        LAT_SMALL_UPTRIANGLESOLID = 22,
        
        LAT_SMALL_DOWNTRIANGLE = 23,
        
        LAT_SMALL_DOWNTRIANGLESOLID = 24,
        
        LAT_LARGE_PLUS = 25,
        
        LAT_LARGE_CROSS = 26,
        
        LAT_LARGE_DOT = 27,
        
        LAT_LARGE_DOTSOLID = 28,
        
        LAT_LARGE_SQUARE = 29,
        
        LAT_LARGE_SQUARESOLID = 30,
        
        LAT_LARGE_DIAMOND = 31,
        
        LAT_LARGE_DIAMONDSOLID = 32,
        
        LAT_LARGE_UPTRIANGLE = 33,
        
        LAT_LARGE_UPTRIANGLESOLID = 34,
        
        LAT_LARGE_DOWNTRIANGLE = 35,

        LAT_LARGE_DOWNTRIANGLESOLID = 36,

        LAT_THIN_SOLIDLINE = 38,

        LAT_DASH_LINE = 39,

        LAT_DOT_LINE = 40,

        LAT_DASH_DOTLINE = 41,

        LAT_DASH_DOTDOTLINE = 42,

        LAT_MEDIUM_SOLIDLINE = 43,

        LAT_THICK_SOLIDLINE = 44,

        LAT_DASH = 72,

        LAT_PIXEL = 73,

        LAT_MEDIUM_THINSOLID = 87,

        LAT_MEDIUM_THICKSOLID = 88,

        LAT_EXTRA_THICKSOLID = 89,

        LAT_EXTRA_THINSOLID = 90,

        LAT_ARROW_N = 92,

        LAT_ARROW_NE = 93,

        LAT_ARROW_E = 94,

        LAT_ARROW_SE = 95,

        LAT_ARROW_S = 96,

        LAT_ARROW_SW = 97,

        LAT_ARROW_W = 98,

        LAT_ARROW_NW = 99,
    }
    
    public enum eLegendLocation
    {
        
        PELL_TOP = 0,
        
        PELL_BOTTOM = 1,
        
        PELL_LEFT = 2,
        
        PELL_RIGHT = 3,
    }
    
    public enum eLegendStyle
    {
        
        PELS_2_LINE = 0,
        
        PELS_1_LINE = 1,
    }
    
    /// <summary>
    /// Values 0 to 6 and 9 to 12 match eLineType exactly. This enum adds 7, 8, 14 and 15, and
    /// leaves 13 unassigned.
    /// </summary>
    public enum eLineAnnotationType
    {
       
        PELAT_THIN_SOLID = 0,
        
        PELAT_DASH = 1,
        
        PELAT_DOT = 2,
        
        PELAT_DASH_DOT = 3,
        
        PELAT_DASH_DOTDOT = 4,
        
        PELAT_MEDIUM_SOLID = 5,
        
        PELAT_THICK_SOLID = 6,
        
        PELAT_GRIDTICK = 7,
        
        PELAT_GRIDLINE = 8,
        
        PELAT_MEDIUM_THIN_SOLID = 9,
        
        PELAT_MEDIUM_THICK_SOLID = 10,

        PELAT_EXTRA_THICK_SOLID = 11,

        PELAT_EXTRA_THIN_SOLID = 12,

        PELAT_GRIDTICKII = 14,

        PELAT_GRIDLINEII = 15,
    }
    
    /// <summary>
    /// 7 and 8 are skipped so each remaining member keeps the same number as its
    /// eLineAnnotationType counterpart, which makes an int cast between the two valid for these
    /// values.
    /// </summary>
    public enum eLineType
    {
        
        PELT_THIN_SOLID = 0,
        
        PELT_DASH = 1,
        
        PELT_DOT = 2,
        
        PELT_DASH_DOT = 3,
        
        PELT_DASH_DOTDOT = 4,
        
        PELT_MEDIUM_SOLID = 5,
        
        PELT_THICK_SOLID = 6,

        PELT_MEDIUM_THIN_SOLID = 9,

        PELT_MEDIUM_THICK_SOLID = 10,

        PELT_EXTRA_THICK_SOLID = 11,

        PELT_EXTRA_THIN_SOLID = 12,
    }
    
    /// <summary>
    /// PEMSC_MINMAX (3) is numerically PEMSC_MIN (1) | PEMSC_MAX (2), but it is written out as its
    /// own member.
    /// </summary>
    public enum eManualScaleControl
    {
        
        PEMSC_NONE = 0,
        
        PEMSC_MIN = 1,
        
        PEMSC_MAX = 2,
        
        PEMSC_MINMAX = 3,
    }
    
    public enum eMenuControl
    {
        
        PEMC_HIDE = 0,
        
        PEMC_SHOW = 1,
        
        PEMC_GRAYED = 2,
    }
    
    public enum eMouseWheelFunction
    {
        
        PEMWF_VERT_SCROLL = 0,
        
        PEMWF_HORZ_SCROLL = 1,
        
        PEMWF_NO_SCROLL = 2,
    }
    
    /// <summary>
    /// The numbers have gaps at 9, 10, 16 and 21, so members are not contiguous. Any new member
    /// needs an explicit value chosen outside the used ones.
    /// </summary>
    public enum ePEactions
    {
        
        REINITIALIZE_RESETIMAGE = 0,
        
        REINITIALIZE = 1,
        
        RESET_IMAGE = 2,
        
        INVALIDATE_RECT = 3,
        
        LAUNCH_MAXIMIZE = 4,
        
        LAUNCH_CUSTOMIZE_DIALOG = 5,
        
        LAUNCH_EXPORT_DIALOG = 6,
        
        LAUNCH_TEXT_EXPORT_DIALOG = 7,
        
        LAUNCH_PRINT_DIALOG = 8,

        LAUNCH_POPUP_MENU = 11,

        COPY_META_TO_CLIPBOARD = 12,

        COPY_META_TO_FILE = 13,

        COPY_BMP_TO_CLIPBOARD = 14,

        COPY_BMP_TO_FILE = 15,

        REINITIALIZE_QUICK = 17,

        PRINT_GRAPH = 18,

        UNDO_ZOOM = 19,

        REVERT_TO_DEFAULTS = 20,

        COPY_JPEG_TO_FILE = 22,

        COPY_PNG_TO_CLIPBOARD = 23,

        COPY_PNG_TO_FILE = 24,
    }
    
    /// <summary>
    /// FIRST_DEFAULT_TAB is 0, while the rest sit between 2930 and 2936 with 2932 and 2933 unused.
    /// A value cannot be derived from a member's position in the list.
    /// </summary>
    public enum ePElaunchIDs
    {
        
        FIRST_DEFAULT_TAB = 0,
        
        PEP_bALLOWPAGE1 = 2930,
        
        PEP_bALLOWPAGE2 = 2931,
        
        PEP_bALLOWFONTPAGE = 2934,
        
        PEP_bALLOWCOLORPAGE = 2935,
        
        PEP_bALLOWSTYLEPAGE = 2936,
    }
    
    /// <summary>
    /// ePlottingMethod and ePlottingMethods hold identical values 0 to 4 but are distinct types.
    /// Passing one where the other is expected needs an explicit cast.
    /// </summary>
    public enum ePlottingMethod
    {
        
        TDPM_0 = 0,
        
        TDPM_1 = 1,
        
        TDPM_2 = 2,
        
        TDPM_3 = 3,
        
        TDPM_4 = 4,
    }
    
    public enum ePlottingMethodII
    {
        
        TDPMII_POINT = 0,
        
        TDPMII_LINE = 1,
        
        TDPMII_POINTSPLUSLINE = 2,
    }
    
    public enum ePlottingMethods
    {
        
        TDPMS_0 = 0,
        
        TDPMS_1 = 1,
        
        TDPMS_2 = 2,
        
        TDPMS_3 = 3,
        
        TDPMS_4 = 4,
    }
    
    /// <summary>
    /// PEPS_MICRO is 3, numerically above PEPS_LARGE. Comparing values with &lt; or &gt; does not
    /// order point sizes.
    /// </summary>
    public enum ePointSize
    {
        
        PEPS_SMALL = 0,
        
        PEPS_MEDIUM = 1,
        
        PEPS_LARGE = 2,
        
        PEPS_MICRO = 3,
    }
    
    /// <summary>
    /// For 0 to 11, each value is one below the matching eGraphAnnotationType member, for example
    /// PEPT_PLUS 0 against PEGAT_PLUS 1. PEPT_DASH 72, PEPT_PIXEL 73 and the arrows 92 to 99 equal
    /// theirs. A conversion adds 1 only in the low range.
    /// </summary>
    public enum ePointType
    {
        
        PEPT_PLUS = 0,
        
        PEPT_CROSS = 1,
        
        PEPT_DOT = 2,
        
        PEPT_DOTSOLID = 3,
        
        PEPT_SQUARE = 4,
        
        PEPT_SQUARESOLID = 5,
        
        PEPT_DIAMOND = 6,
        
        PEPT_DIAMONDSOLID = 7,
        
        PEPT_UPTRIANGLE = 8,

        PEPT_UPTRIANGLESOLID = 9,

        PEPT_DOWNTRIANGLE = 10,

        PEPT_DOWNTRIANGLESOLID = 11,

        PEPT_DASH = 72,

        PEPT_PIXEL = 73,

        PEPT_ARROW_N = 92,

        PEPT_ARROW_NE = 93,

        PEPT_ARROW_E = 94,

        PEPT_ARROW_SE = 95,

        PEPT_ARROW_S = 96,

        PEPT_ARROW_SW = 97,

        PEPT_ARROW_W = 98,

        PEPT_ARROW_NW = 99,
    }
    
    /// <summary>
    /// Numbering starts at 1, so an unset ePolyMode field holds 0, which matches no member.
    /// </summary>
    public enum ePolyMode
    {
        
        PEPM_SURFACEPOLYGONS = 1,
        
        PEPM_3DBAR = 2,
        
        PEPM_POLYGONDATA = 3,
        
        PEPM_SCATTER = 4,
    }

    public enum ePrintStyleControl
    {
        
        PEPSC_NONE = 0,
        
        PEPSC_CURRENT_STYLE = 1,
        
        PEPSC_DEFAULT_MONO = 2,
    }
    
    /// <summary>
    /// After PEQS_NO_STYLE, members come in blocks of four (inset, shadow, line, no border) for
    /// light, medium and dark. The value is shade × 4 + border + 1 with both counted from 0. For
    /// example, medium (1) with line (2) gives 1 × 4 + 2 + 1 = 7, which is PEQS_MEDIUM_LINE.
    /// </summary>
    public enum eQuickStyle
    {
        
        PEQS_NO_STYLE = 0,
        
        PEQS_LIGHT_INSET = 1,
        
        PEQS_LIGHT_SHADOW = 2,
        
        PEQS_LIGHT_LINE = 3,
        
        PEQS_LIGHT_NO_BORDER = 4,
        
        PEQS_MEDIUM_INSET = 5,
        
        PEQS_MEDIUM_SHADOW = 6,
        
        PEQS_MEDIUM_LINE = 7,
        
        PEQS_MEDIUM_NO_BORDER = 8,
        
        PEQS_DARK_INSET = 9,
        
        PEQS_DARK_SHADOW = 10,
        
        PEQS_DARK_LINE = 11,
        
        PEQS_DARK_NO_BORDER = 12,
    }
    
    public enum eRotationDetail
    {
        
        PERD_WIREFRAME = 0,
        
        PERD_PLOTTINGMETHOD = 1,
        
        PERD_FULLDETAIL = 2,
    }
    
    /// <summary>
    /// Increments 0 to 4 step 15, 10, 5, 2, 1, and decrements 5 to 9 repeat those steps in reverse.
    /// A value v and 9 − v therefore have the same step with opposite sign: PERI_INCBY5 is 2 and
    /// PERI_DECBY5 is 7.
    /// </summary>
    public enum eRotationIncrement
    {
        
        PERI_INCBY15 = 0,
        
        PERI_INCBY10 = 1,
        
        PERI_INCBY5 = 2,
        
        PERI_INCBY2 = 3,
        
        PERI_INCBY1 = 4,
        
        PERI_DECBY1 = 5,
        
        PERI_DECBY2 = 6,
        
        PERI_DECBY5 = 7,
        
        PERI_DECBY10 = 8,
        
        PERI_DECBY15 = 9,
    }
    
    public enum eShadingStyle
    {
        
        PESS_WHITESHADING = 0,
        
        PESS_COLORSHADING = 1,
    }

    /// <summary>
    /// PESA_ALL is 0, so an unset eShowAxis field defaults to showing everything rather than to
    /// PESA_NONE (3).
    /// </summary>
    public enum eShowAxis
    {
        
        PESA_ALL = 0,
        
        PESA_AXISLABELS = 1,

        PESA_GRIDNUMBERS = 2,

        PESA_NONE = 3,

        PESA_LABELONLY = 4,

        PESA_EMPTY = 5,
    }
    
    public enum eShowBoundingBox
    {
        
        PESBB_WHILEROTATING = 0,
        
        PESBB_ALWAYS = 1,
        
        PESBB_NEVER = 2,
    }
    
    public enum eShowContour
    {
        
        PESC_NONE = 0,
        
        PESC_TOPLINES = 1,
        
        PESC_BOTTOMLINES = 2,
        
        PESC_TOPCOLORS = 3,
        
        PESC_BOTTOMCOLORS = 4,
    }
    
    /// <summary>
    /// Unlike the other enums, these two members are written as hexadecimal literals. They are
    /// consecutive and lie far above every other value in this namespace.
    /// </summary>
    public enum eSurfaceColors
    {
        
        WIRE_FRAME_COLOR = 0x7d00,
        
        SOLID_SURFACE_COLOR = 0x7d01,
    }
    
    /// <summary>
    /// Member v stands for 24 − 2v percent by its name. For example, 7 gives 24 − 14 = 10, which is
    /// PESF_TENPERCENT. PESF_EIGHTEENPRECENT (3) fits the same rule with 18.
    /// </summary>
    public enum eSymbolFrequency
    {
        
        PESF_TWENTYFOURPERCENT = 0,
        
        PESF_TWENTYTWOPERCENT = 1,
        
        PESF_TWENTYPERCENT = 2,
        
        PESF_EIGHTEENPRECENT = 3,
        
        PESF_SIXTEENPERCENT = 4,
        
        PESF_FOURTEENPERCENT = 5,
        
        PESF_TWELVEPERCENT = 6,
        
        PESF_TENPERCENT = 7,
        
        PESF_EIGHTPERCENT = 8,
        
        PESF_SIXPERCENT = 9,
    }
    
    /// <summary>
    /// PETAB_DROP_SHADOW is 0, so an unset eTABorder field selects the drop-shadow border rather
    /// than PETAB_NO_BORDER (2).
    /// </summary>
    public enum eTABorder
    {
        
        PETAB_DROP_SHADOW = 0,
        
        PETAB_SINGLE_LINE = 1,
        
        PETAB_NO_BORDER = 2,
        
        PETAB_INSET = 3,
    }
    
    public enum eTAHeaderOrientation
    {
        
        PETAHO_HORZ = 0,
        
        PETAHO_90 = 1,
        
        PETAHO_270 = 2,
    }
    
    /// <summary>
    /// The order left, center, right as 0, 1, 2 matches the nJustification shorts passed by the
    /// MultiSubTitle and MultiBottomTitle events only if the control uses this enum for them; those
    /// events declare a plain short.
    /// </summary>
    public enum eTAJustification
    {
        
        PETAJ_LEFT = 0,
        
        PETAJ_CENTER = 1,
        
        PETAJ_RIGHT = 2,
    }
}
