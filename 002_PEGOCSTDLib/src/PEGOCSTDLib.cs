/*
 * Holds the numeric option sets for a charting control and a sink that receives the control's
 * events. Each enum maps names to fixed integers, and several sets have gaps, shared values, or
 * numbering that differs between similar sets, so callers should pass named members rather than
 * compute numbers. _DPegocStdEvents_SinkHelper implements _DPegocStdEvents: each event method
 * checks its own delegate field and, when one is stored, passes the arguments to it, by reference
 * wherever the interface uses ref. The internal constructor clears the cookie and every delegate,
 * so every event does nothing until a handler is stored in the matching field.
 */
namespace PEGOCSTDLib
{
    /// <summary>
    /// The numbering is not contiguous, because 7 and 8 have no member. A loop from 0 to 12, or a
    /// cast of an arbitrary int, can therefore produce unnamed values such as (eLineType)7.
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
        
        /// <summary>
        /// This member continues at 9 after PELT_THICK_SOLID at 6, so numeric order is not the
        /// order of the names.
        /// </summary>
        PELT_MEDIUM_THIN_SOLID = 9,
        
        PELT_MEDIUM_THICK_SOLID = 10,
        
        PELT_EXTRA_THICK_SOLID = 11,
        
        PELT_EXTRA_THIN_SOLID = 12,
    }
    
    /// <summary>
    /// PEMSC_MINMAX is 3, which equals PEMSC_MIN | PEMSC_MAX (1 | 2). The enum has no Flags
    /// attribute, but because 3 is defined, ToString on the combined value still prints the single
    /// name PEMSC_MINMAX.
    /// </summary>
    public enum eManualScaleControl
    {
        
        PEMSC_NONE = 0,
        
        PEMSC_MIN = 1,
        
        PEMSC_MAX = 2,
        
        PEMSC_MINMAX = 3,
    }
    
    /// <summary>
    /// The default value of a field of this type is 0, which is PEMC_HIDE.
    /// </summary>
    public enum eMenuControl
    {
        
        PEMC_HIDE = 0,
        
        PEMC_SHOW = 1,
        
        PEMC_GRAYED = 2,
    }
    
    /// <summary>
    /// The width in each name falls as the value rises: the width equals 8 minus the value, so 1
    /// gives 7 pixels and 6 gives 2 pixels. A larger number does not mean a larger minimum font,
    /// and 0 sits outside that formula as the no-minimum case.
    /// </summary>
    public enum eMinTableFontSize
    {
        
        PEMTFS_NO_MINIMUM = 0,
        
        PEMTFS_7_PIXELS_WIDE = 1,
        
        PEMTFS_6_PIXELS_WIDE = 2,
        
        PEMTFS_5_PIXELS_WIDE = 3,
        
        PEMTFS_4_PIXELS_WIDE = 4,
        
        PEMTFS_3_PIXELS_WIDE = 5,
        
        PEMTFS_2_PIXELS_WIDE = 6,
    }
    
    /// <summary>
    /// These values are offset by one from ePointSize: PEMPS_SMALL is 1 here, but PEPS_SMALL is 0.
    /// Casting one type to the other shifts the size, so (ePointSize)eMinimumPointSize.PEMPS_SMALL
    /// becomes PEPS_MEDIUM.
    /// </summary>
    public enum eMinimumPointSize
    {
        
        PEMPS_NONE = 0,
        
        PEMPS_SMALL = 1,
        
        PEMPS_MEDIUM = 2,
        
        PEMPS_LARGE = 3,
    }
    
    public enum eMonthLabelType
    {
        
        PEMLT_3_CHAR = 0,
        
        PEMLT_1_CHAR = 1,
        
        PEMLT_NO_MONTH_PROMPT = 2,
    }
    
    /// <summary>
    /// The default value 0 selects PEMWF_VERT_SCROLL, so an unset field of this type means vertical
    /// scrolling rather than no scrolling.
    /// </summary>
    public enum eMouseWheelFunction
    {
        
        PEMWF_VERT_SCROLL = 0,
        
        PEMWF_HORZ_SCROLL = 1,
        
        PEMWF_NO_SCROLL = 2,
    }
    
    /// <summary>
    /// The PEMAS_ prefix also appears in eMultiAxisStyle, but C# enum members are scoped to their
    /// type, so both sets can use it without a clash. The numbers mean different things in each
    /// type.
    /// </summary>
    public enum eMultiAxesSeparators
    {
        
        PEMAS_NONE = 0,
        
        PEMAS_THIN = 1,
        
        PEMAS_MEDIUM = 2,
        
        PEMAS_THICK = 3,
        
        PEMAS_THICKPLUSTICK = 4,
    }
    
    public enum eMultiAxisStyle
    {
        
        PEMAS_GROUP_ALL_AXES = 0,
        
        PEMAS_SEPARATE_AXES = 1,
    }
    
    /// <summary>
    /// The numbers 9, 10, 16 and 21 have no member. Values cast from plain integers may therefore
    /// be undefined, and Enum.IsDefined is the way to check them.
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
        
        /// <summary>
        /// This member jumps from 8 to 11, leaving two unnamed values before it.
        /// </summary>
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
    /// Apart from FIRST_DEFAULT_TAB at 0, the members form one consecutive run from 2930 to 2937,
    /// one number per page name. Anything between 1 and 2929 is unnamed.
    /// </summary>
    public enum ePElaunchIDs
    {
        
        FIRST_DEFAULT_TAB = 0,
        
        PEP_bALLOWPAGE1 = 2930,
        
        PEP_bALLOWPAGE2 = 2931,
        
        PEP_bALLOWSUBSETPAGE = 2932,
        
        PEP_bALLOWPOINTSPAGE = 2933,
        
        PEP_bALLOWFONTPAGE = 2934,
        
        PEP_bALLOWCOLORPAGE = 2935,
        
        PEP_bALLOWSTYLEPAGE = 2936,
        
        PEP_bALLOWAXISPAGE = 2937,
    }
    
    /// <summary>
    /// The numbering differs from ePlottingMethods after the first ten members. GPM_POINTSPLUSBFC
    /// is 10 here but PEGPM_POINTSPLUSBFC is 13. A direct cast,
    /// (ePlottingMethods)ePlottingMethod.GPM_POINTSPLUSBFC, yields 10, which ePlottingMethods does
    /// not define, so converting between the two types needs a lookup by name.
    /// </summary>
    public enum ePlottingMethod
    {
        
        GPM_LINE = 0,
        
        GPM_BAR = 1,
        
        GPM_POINT = 2,
        
        GPM_AREA = 3,
        
        GPM_AREASTACKED = 4,
        
        GPM_AREASTACKEDPERCENT = 5,
        
        GPM_BARSTACKED = 6,
        
        GPM_BARSTACKEDPERCENT = 7,
        
        GPM_POINTSPLUSBFL = 8,
        
        GPM_POINTSPLUSBFLGRAPHED = 9,
        
        GPM_POINTSPLUSBFC = 10,
        
        GPM_POINTSPLUSBFCGRAPHED = 11,
        
        GPM_POINTSPLUSSPLINE = 12,
        
        GPM_SPLINE = 13,
        
        GPM_HISTOGRAM = 14,
        
        /// <summary>
        /// This is the only member at 15 in this set. ePlottingMethods has no member named like it,
        /// and it spells out high-low and box members instead.
        /// </summary>
        GPM_SPECIFICPLOTMODE = 15,
        
        GPM_POINTSPLUSLINE = 16,
        
        GPM_HORIZONTALBAR = 17,
        
        GPM_HORZSTACKEDBAR = 18,
        
        GPM_HORZSTACKEDBARPERCENT = 19,
        
        GPM_STEP = 20,
        
        GPM_RIBBON = 21,
    }
    
    /// <summary>
    /// This set lists only the line and point styles and numbers them from 0 on its own. GPMII_STEP
    /// is 9, while GPM_STEP is 20 and PEGPM_STEP is 21, so none of the three step members shares a
    /// number.
    /// </summary>
    public enum ePlottingMethodII
    {
        
        GPMII_LINE = 0,
        
        GPMII_POINT = 1,
        
        GPMII_POINTSPLUSBFL = 2,
        
        GPMII_POINTSPLUSBFLGRAPHED = 3,
        
        GPMII_POINTSPLUSBFC = 4,
        
        GPMII_POINTSPLUSBFCGRAPHED = 5,
        
        GPMII_POINTSPLUSSPLINE = 6,
        
        GPMII_SPLINE = 7,
        
        GPMII_POINTSPLUSLINE = 8,
        
        GPMII_STEP = 9,
        
        GPMII_RIBBON = 10,
    }
    
    public enum ePlottingMethods
    {
        
        PEGPM_LINE = 0,
        
        PEGPM_BAR = 1,
        
        PEGPM_POINT = 2,
        
        PEGPM_AREA = 3,
        
        PEGPM_AREASTACKED = 4,
        
        PEGPM_AREASTACKEDPERCENT = 5,
        
        PEGPM_BARSTACKED = 6,
        
        PEGPM_BARSTACKEDPERCENT = 7,
        
        PEGPM_POINTSPLUSBFL = 8,
        
        PEGPM_POINTSPLUSBFLGRAPHED = 9,
        
        /// <summary>
        /// The numbering resumes at 13 after 9, so 10, 11 and 12 are unnamed in this set.
        /// </summary>
        PEGPM_POINTSPLUSBFC = 13,
        
        PEGPM_POINTSPLUSBFCGRAPHED = 14,
        
        PEGPM_POINTSPLUSSPLINE = 15,
        
        PEGPM_SPLINE = 16,
        
        PEGPM_POINTSPLUSLINE = 17,
        
        PEGPM_HORIZONTALBAR = 18,
        
        PEGPM_HORZSTACKEDBAR = 19,
        
        PEGPM_HORZSTACKEDBARPERCENT = 20,
        
        PEGPM_STEP = 21,
        
        PEGPM_RIBBON = 22,
        
        /// <summary>
        /// Another gap comes before this member: 23 and 24 are unnamed, and the run 25 to 29 holds
        /// the five high-low and box members.
        /// </summary>
        PEGPM_HIGHLOWBAR = 25,
        
        PEGPM_HIGHLOWLINE = 26,
        
        PEGPM_HIGHLOWCLOSE = 27,
        
        PEGPM_OPENHIGHLOWCLOSE = 28,
        
        PEGPM_BOXPLOT = 29,
        
        /// <summary>
        /// This value sits far beyond the rest of the set, whose highest other member is 29. Every
        /// value from 30 to 999 is unnamed.
        /// </summary>
        PEGPM_ON_RIGHT_AXIS = 1000,
    }
    
    /// <summary>
    /// The default value 0 is PEPS_SMALL. PEPS_MICRO comes last at 3, so sorting by value does not
    /// sort by size name.
    /// </summary>
    public enum ePointSize
    {
        
        PEPS_SMALL = 0,
        
        PEPS_MEDIUM = 1,
        
        PEPS_LARGE = 2,
        
        PEPS_MICRO = 3,
    }
    
    /// <summary>
    /// The solid and outline shapes run from 0 to 11. The numbering then jumps to 72 and 73, and
    /// eight arrow directions fill 92 to 99, one per compass step. Values 12 to 71 and 74 to 91
    /// have no name.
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
        
        /// <summary>
        /// The arrows go clockwise from north as the value rises: 92 is N, 94 is E, 96 is S and 98
        /// is W.
        /// </summary>
        PEPT_ARROW_N = 92,
        
        PEPT_ARROW_NE = 93,
        
        PEPT_ARROW_E = 94,
        
        PEPT_ARROW_SE = 95,
        
        PEPT_ARROW_S = 96,
        
        PEPT_ARROW_SW = 97,
        
        PEPT_ARROW_W = 98,
        
        PEPT_ARROW_NW = 99,
    }
    
    public enum ePointsToGraphInit
    {
        
        PEPTGI_FIRSTPOINTS = 0,
        
        PEPTGI_LASTPOINTS = 1,
    }
    
    public enum ePrintStyleControl
    {
        
        PEPSC_NONE = 0,
        
        PEPSC_CURRENT_STYLE = 1,
        
        PEPSC_DEFAULT_MONO = 2,
    }
    
    /// <summary>
    /// The value equals 4 × shade + border style + 1, where shade is 0 for light, 1 for medium and
    /// 2 for dark, and the border styles are inset, shadow, line and no border, numbered 0 to 3.
    /// For example, dark line is 4 × 2 + 2 + 1 = 11. Zero is reserved for PEQS_NO_STYLE.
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
    
    /// <summary>
    /// No member has the value 0, but default(eScaleControl) is still 0. An uninitialised field of
    /// this type therefore holds an unnamed value rather than PEAC_NORMAL.
    /// </summary>
    public enum eScaleControl
    {
        
        PEAC_NORMAL = 1,
        
        PEAC_LOG = 2,
    }
    
    public enum eShowAxis
    {
        
        PESA_ALL = 0,
        
        PESA_AXISLABELS = 1,
        
        PESA_GRIDNUMBERS = 2,
        
        PESA_NONE = 3,
        
        PESA_LABELONLY = 4,
        
        PESA_EMPTY = 5,
    }
    
    public enum eShowTickMarks
    {
        
        PESTM_TICKS_INSIDE = 0,
        
        PESTM_TICKS_OUTSIDE = 1,
        
        PESTM_TICKS_HIDE = 2,
    }
    
    public enum eSpecialScaling
    {
        
        PESS_NONE = 0,
        
        PESS_FINANCIAL = 1,
    }
    
    /// <summary>
    /// The names PESPM_HIGHLOWBAR through PESPM_BOXPLOT, numbered 1 to 5, match ePlottingMethods
    /// names numbered 25 to 29, so the numbers differ by 24. A direct cast between the two types
    /// does not carry the meaning across.
    /// </summary>
    public enum eSpecificPlotMode
    {
        
        PESPM_NONE = 0,
        
        PESPM_HIGHLOWBAR = 1,
        
        PESPM_HIGHLOWLINE = 2,
        
        PESPM_HIGHLOWCLOSE = 3,
        
        PESPM_OPENHIGHLOWCLOSE = 4,
        
        PESPM_BOXPLOT = 5,
    }
    
    /// <summary>
    /// The percent in each name equals 24 minus twice the value: 0 gives 24 and 9 gives 6, so a
    /// higher value means a lower percentage.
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
    /// Members 0 to 9 are contiguous, then the numbering jumps to PETAAL_NEW_ROW at 100. Values 10
    /// to 99 have no name.
    /// </summary>
    public enum eTAAxisLocation
    {
        
        PETAAL_TOP_FULL_WIDTH = 0,
        
        PETAAL_TOP_LEFT = 1,
        
        PETAAL_TOP_CENTER = 2,
        
        PETAAL_TOP_RIGHT = 3,
        
        PETAAL_BOTTOM_FULL_WIDTH = 4,
        
        PETAAL_BOTTOM_LEFT = 5,
        
        PETAAL_BOTTOM_CENTER = 6,
        
        PETAAL_BOTTOM_RIGHT = 7,
        
        PETAAL_TOP_TABLE_SPACED = 8,
        
        PETAAL_BOTTOM_TABLE_SPACED = 9,
        
        PETAAL_NEW_ROW = 100,
    }
    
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
    
    public enum eTAJustification
    {
        
        PETAJ_LEFT = 0,
        
        PETAJ_CENTER = 1,
        
        PETAJ_RIGHT = 2,
    }
    
    /// <summary>
    /// The values form groups with bases at 100, 200, 300 and 400, and each numbered axis member
    /// equals its group base plus the axis number. For example, PETAL_OUTSIDE_AXIS_3 = 200 + 3 =
    /// 203. The entries 0 to 15 place the table around or inside the chart edge.
    /// </summary>
    public enum eTALocation
    {

        PETAL_TOP_CENTER = 0,

        PETAL_TOP_LEFT = 1,

        PETAL_LEFT_CENTER = 2,

        PETAL_BOTTOM_LEFT = 3,

        PETAL_BOTTOM_CENTER = 4,

        PETAL_BOTTOM_RIGHT = 5,

        PETAL_RIGHT_CENTER = 6,

        PETAL_TOP_RIGHT = 7,

        PETAL_INSIDE_TOP_CENTER = 8,

        PETAL_INSIDE_TOP_LEFT = 9,

        PETAL_INSIDE_LEFT_CENTER = 10,

        PETAL_INSIDE_BOTTOM_LEFT = 11,

        PETAL_INSIDE_BOTTOM_CENTER = 12,

        PETAL_INSIDE_BOTTOM_RIGHT = 13,

        PETAL_INSIDE_RIGHT_CENTER = 14,

        PETAL_INSIDE_TOP_RIGHT = 15,

        PETAL_INSIDE_AXIS = 100,

        /// <summary>
        /// This member shares the value 100 with PETAL_INSIDE_AXIS, just as the _0 members at 200
        /// and 400 share their value with the base names. Enum.ToString or Enum.GetName on such a
        /// value may return either name, so code should compare values, not names.
        /// </summary>
        PETAL_INSIDE_AXIS_0 = 100,

        PETAL_INSIDE_AXIS_1 = 101,

        PETAL_INSIDE_AXIS_2 = 102,

        PETAL_INSIDE_AXIS_3 = 103,

        PETAL_INSIDE_AXIS_4 = 104,

        PETAL_INSIDE_AXIS_5 = 105,

        PETAL_OUTSIDE_AXIS = 200,

        PETAL_OUTSIDE_AXIS_0 = 200,

        PETAL_OUTSIDE_AXIS_1 = 201,

        PETAL_OUTSIDE_AXIS_2 = 202,

        PETAL_OUTSIDE_AXIS_3 = 203,

        PETAL_OUTSIDE_AXIS_4 = 204,

        PETAL_OUTSIDE_AXIS_5 = 205,

        /// <summary>
        /// This is the only member in the 300 group. The other numbered groups run from base to
        /// base + 5.
        /// </summary>
        PETAL_INSIDE_TABLE = 300,

        PETAL_OVERLAP_AXIS = 400,

        PETAL_OVERLAP_AXIS_0 = 400,

        PETAL_OVERLAP_AXIS_1 = 401,

        PETAL_OVERLAP_AXIS_2 = 402,

        PETAL_OVERLAP_AXIS_3 = 403,

        PETAL_OVERLAP_AXIS_4 = 404,

        PETAL_OVERLAP_AXIS_5 = 405,
    }

    public enum eTableWhat
    {
        
        PETW_GRAPHED = 0,
        
        PETW_ALLSUBSETS = 1,
    }
    
    /// <summary>
    /// eTickStyle also uses the PETS_ prefix, but scoped enum members keep the two sets separate.
    /// PETS_NO_TEXT and PETS_GRIDSTYLE are both 0 while naming unrelated options.
    /// </summary>
    public enum eTextShadows
    {
        
        PETS_NO_TEXT = 0,
        
        PETS_BOLD_TEXT = 1,
        
        PETS_ALL_TEXT = 2,
    }
    
    public enum eTickStyle
    {
        
        PETS_GRIDSTYLE = 0,
        
        PETS_THICK = 1,
        
        PETS_DOT = 2,
        
        PETS_DASH = 3,
        
        PETS_1UNIT = 4,
        
        PETS_THIN = 5,
    }
    
    public enum eTimeLabelType
    {
        
        PETLT_12HR_AM_PM = 0,
        
        PETLT_12HR_NO_AM_PM = 1,
        
        PETLT_24HR = 2,
    }
    
    /// <summary>
    /// PEVB_TOPANDBOTTOM is 3, which equals PEVB_TOP | PEVB_BOTTOM (1 | 2). The type has no Flags
    /// attribute, so the combined member is declared by hand.
    /// </summary>
    public enum eVBoundaryType
    {
        
        PEVB_NONE = 0,
        
        PEVB_TOP = 1,
        
        PEVB_BOTTOM = 2,
        
        PEVB_TOPANDBOTTOM = 3,
    }
    
    public enum eViewingStyle
    {
        
        PEVS_COLOR = 0,
        
        PEVS_MONO = 1,
        
        PEVS_MONOWITHSYMBOLS = 2,
    }
    
    public enum eYearLabelType
    {
        
        PEYLT_4_CHAR = 0,
        
        PEYLT_2_CHAR = 1,
        
        PEYLT_NO_YEAR_PROMPT = 2,
    }
    
    /// <summary>
    /// The value 0 is PEDP_ENABLED, so a field of this type that is never assigned is enabled, not
    /// disabled.
    /// </summary>
    public enum eYearMonthDayPrompt
    {
        
        PEDP_ENABLED = 0,
        
        PEDP_DISABLED = 1,
        
        PEDP_INSIDE_TOP = 2,
    }
    
    public enum eZoomInterfaceOnly
    {
        
        PEZIO_NORMAL = 0,
        
        PEZIO_RECT = 1,
        
        PEZIO_LINE = 2,
    }
    
    public enum eZoomStyle
    {
        
        PEZS_FRAMED_RECT = 0,
        
        PEZS_RO2_NOT = 1,
    }
    
    /// Event interface <code>_DPegocStdEvents</code>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed partial class _DPegocStdEvents_SinkHelper : _DPegocStdEvents
    {
        
        /// <summary>
        /// The four arguments pass by value, so a handler cannot alter them for the caller. With no
        /// handler stored, the call returns without effect, which means unhandled mouse events are
        /// dropped. MouseMove and MouseDown work the same way.
        /// </summary>
        public void MouseUp(short a, short b, int c, int d)
        {
            if ((m_MouseUpDelegate != null))
            {
                m_MouseUpDelegate(a, b, c, d);
                return;
            }
        }
        
        public void MouseMove(short a, short b, int c, int d)
        {
            if ((m_MouseMoveDelegate != null))
            {
                m_MouseMoveDelegate(a, b, c, d);
                return;
            }
        }
        
        public void MouseDown(short a, short b, int c, int d)
        {
            if ((m_MouseDownDelegate != null))
            {
                m_MouseDownDelegate(a, b, c, d);
                return;
            }
        }
        
        /// <summary>
        /// The first argument is passed by ref, so a value the handler writes into it is what the
        /// caller reads after this method returns. The second argument is by value. KeyDown has the
        /// same shape.
        /// </summary>
        public void KeyUp(ref short a, short b)
        {
            if ((m_KeyUpDelegate != null))
            {
                m_KeyUpDelegate(ref a, b);
                return;
            }
        }
        
        /// <summary>
        /// The single ref argument lets the handler replace the value seen by the caller. With no
        /// handler, the caller keeps its original value.
        /// </summary>
        public void KeyPress(ref short a)
        {
            if ((m_KeyPressDelegate != null))
            {
                m_KeyPressDelegate(ref a);
                return;
            }
        }
        
        public void KeyDown(ref short a, short b)
        {
            if ((m_KeyDownDelegate != null))
            {
                m_KeyDownDelegate(ref a, b);
                return;
            }
        }
        
        /// <summary>
        /// This event and Click carry no arguments, so the handler only learns that the event
        /// occurred.
        /// </summary>
        public void DblClick()
        {
            if ((m_DblClickDelegate != null))
            {
                m_DblClickDelegate();
                return;
            }
        }
        
        public void Click()
        {
            if ((m_ClickDelegate != null))
            {
                m_ClickDelegate();
                return;
            }
        }
        
        /// <summary>
        /// All four arguments pass through by ref, including the double. A handler can rewrite any
        /// of them, and the caller sees the changed values once the call returns.
        /// </summary>
        public void GridNumber(ref short a, ref short b, ref short c, ref double d)
        {
            if ((m_GridNumberDelegate != null))
            {
                m_GridNumberDelegate(ref a, ref b, ref c, ref d);
                return;
            }
        }
        
        public void PreVScroll()
        {
            if ((m_PreVScrollDelegate != null))
            {
                m_PreVScrollDelegate();
                return;
            }
        }
        
        public void PreHScroll()
        {
            if ((m_PreHScrollDelegate != null))
            {
                m_PreHScrollDelegate();
                return;
            }
        }
        
        public void CustomMenu(ref short a, ref short b)
        {
            if ((m_CustomMenuDelegate != null))
            {
                m_CustomMenuDelegate(ref a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// The mixed short and int ref arguments are forwarded in the same order they arrive, so
        /// the delegate's signature must match this one exactly.
        /// </summary>
        public void TableAnnotation(ref short a, ref short b, ref int c, ref int d)
        {
            if ((m_TableAnnotationDelegate != null))
            {
                m_TableAnnotationDelegate(ref a, ref b, ref c, ref d);
                return;
            }
        }
        
        /// <summary>
        /// The string is passed by ref, so the handler can replace the whole string and the caller
        /// receives the new reference. If the handler assigns null, the caller gets null.
        /// </summary>
        public void CustomGridNumbers(ref short a, ref short b, ref double c, ref string d)
        {
            if ((m_CustomGridNumbersDelegate != null))
            {
                m_CustomGridNumbersDelegate(ref a, ref b, ref c, ref d);
                return;
            }
        }
        
        /// <summary>
        /// The three ref arguments reach the handler in order. Any value it writes is returned to
        /// the caller, and with no handler they come back unchanged.
        /// </summary>
        public void XAxis(ref short a, ref short b, ref double c)
        {
            if ((m_XAxisDelegate != null))
            {
                m_XAxisDelegate(ref a, ref b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// YAxis has one more short than XAxis before the double, so the two events need
        /// differently shaped delegates.
        /// </summary>
        public void YAxis(ref short a, ref short b, ref short c, ref double d)
        {
            if ((m_YAxisDelegate != null))
            {
                m_YAxisDelegate(ref a, ref b, ref c, ref d);
                return;
            }
        }
        
        public void XAxisLabel(ref short a, ref short b)
        {
            if ((m_XAxisLabelDelegate != null))
            {
                m_XAxisLabelDelegate(ref a, ref b);
                return;
            }
        }
        
        public void YAxisLabel(ref short a, ref short b, ref short c)
        {
            if ((m_YAxisLabelDelegate != null))
            {
                m_YAxisLabelDelegate(ref a, ref b, ref c);
                return;
            }
        }
        
        public void MultiBottomTitle(ref short a, ref short b, ref short c)
        {
            if ((m_MultiBottomTitleDelegate != null))
            {
                m_MultiBottomTitleDelegate(ref a, ref b, ref c);
                return;
            }
        }
        
        public void MultiSubTitle(ref short a, ref short b, ref short c)
        {
            if ((m_MultiSubTitleDelegate != null))
            {
                m_MultiSubTitleDelegate(ref a, ref b, ref c);
                return;
            }
        }
        
        public void SubTitle(ref short a)
        {
            if ((m_SubTitleDelegate != null))
            {
                m_SubTitleDelegate(ref a);
                return;
            }
        }
        
        public void MainTitle(ref short a)
        {
            if ((m_MainTitleDelegate != null))
            {
                m_MainTitleDelegate(ref a);
                return;
            }
        }
        
        /// <summary>
        /// Like the other argument-free events, PopupMenu only signals that something happened.
        /// CustomizeDlg, PreCursorMove, ZoomOut, ZoomIn, CursorMoved and ParamUpdate follow the
        /// same pattern.
        /// </summary>
        public void PopupMenu()
        {
            if ((m_PopupMenuDelegate != null))
            {
                m_PopupMenuDelegate();
                return;
            }
        }
        
        public void CustomizeDlg()
        {
            if ((m_CustomizeDlgDelegate != null))
            {
                m_CustomizeDlgDelegate();
                return;
            }
        }
        
        public void PreCursorMove()
        {
            if ((m_PreCursorMoveDelegate != null))
            {
                m_PreCursorMoveDelegate();
                return;
            }
        }
        
        /// <summary>
        /// Both shorts pass by ref. VertScroll has the same shape and forwards to its own delegate
        /// field, so setting one handler does not cover the other.
        /// </summary>
        public void HorzScroll(ref short a, ref short b)
        {
            if ((m_HorzScrollDelegate != null))
            {
                m_HorzScrollDelegate(ref a, ref b);
                return;
            }
        }
        
        public void ZoomOut()
        {
            if ((m_ZoomOutDelegate != null))
            {
                m_ZoomOutDelegate();
                return;
            }
        }
        
        public void ZoomIn()
        {
            if ((m_ZoomInDelegate != null))
            {
                m_ZoomInDelegate();
                return;
            }
        }
        
        /// <summary>
        /// The five annotation hot-spot events, from here through GraphAnnotHotSpot, each take two
        /// ref shorts but keep separate delegate fields. Each one needs its own handler.
        /// </summary>
        public void VertLineAnnotHotSpot(ref short a, ref short b)
        {
            if ((m_VertLineAnnotHotSpotDelegate != null))
            {
                m_VertLineAnnotHotSpotDelegate(ref a, ref b);
                return;
            }
        }
        
        public void HorzLineAnnotHotSpot(ref short a, ref short b)
        {
            if ((m_HorzLineAnnotHotSpotDelegate != null))
            {
                m_HorzLineAnnotHotSpotDelegate(ref a, ref b);
                return;
            }
        }
        
        public void YAxisAnnotHotSpot(ref short a, ref short b)
        {
            if ((m_YAxisAnnotHotSpotDelegate != null))
            {
                m_YAxisAnnotHotSpotDelegate(ref a, ref b);
                return;
            }
        }
        
        public void XAxisAnnotHotSpot(ref short a, ref short b)
        {
            if ((m_XAxisAnnotHotSpotDelegate != null))
            {
                m_XAxisAnnotHotSpotDelegate(ref a, ref b);
                return;
            }
        }
        
        public void GraphAnnotHotSpot(ref short a, ref short b)
        {
            if ((m_GraphAnnotHotSpotDelegate != null))
            {
                m_GraphAnnotHotSpotDelegate(ref a, ref b);
                return;
            }
        }
        
        public void CursorMoved()
        {
            if ((m_CursorMovedDelegate != null))
            {
                m_CursorMovedDelegate();
                return;
            }
        }
        
        /// <summary>
        /// The first argument is a short and the next two are ints. TableHotSpot uses the identical
        /// shape, but each event forwards only to its own delegate.
        /// </summary>
        public void DataHotSpot(ref short a, ref int b, ref int c)
        {
            if ((m_DataHotSpotDelegate != null))
            {
                m_DataHotSpotDelegate(ref a, ref b, ref c);
                return;
            }
        }
        
        public void TableHotSpot(ref short a, ref int b, ref int c)
        {
            if ((m_TableHotSpotDelegate != null))
            {
                m_TableHotSpotDelegate(ref a, ref b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// Two ref doubles follow the two shorts, and the handler may overwrite any of the four
        /// values before they go back to the caller.
        /// </summary>
        public void GraphHotSpot(ref short a, ref short b, ref double c, ref double d)
        {
            if ((m_GraphHotSpotDelegate != null))
            {
                m_GraphHotSpotDelegate(ref a, ref b, ref c, ref d);
                return;
            }
        }
        
        /// <summary>
        /// The int carried after the short is passed by ref like the short, so both values can be
        /// changed by the handler.
        /// </summary>
        public void PointHotSpot(ref short a, ref int b)
        {
            if ((m_PointHotSpotDelegate != null))
            {
                m_PointHotSpotDelegate(ref a, ref b);
                return;
            }
        }
        
        public void SubsetHotSpot(ref short a, ref short b)
        {
            if ((m_SubsetHotSpotDelegate != null))
            {
                m_SubsetHotSpotDelegate(ref a, ref b);
                return;
            }
        }
        
        public void ParamUpdate()
        {
            if ((m_ParamUpdateDelegate != null))
            {
                m_ParamUpdateDelegate();
                return;
            }
        }
        
        public void VertScroll(ref short a, ref short b)
        {
            if ((m_VertScrollDelegate != null))
            {
                m_VertScrollDelegate(ref a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// The constructor is internal, so only code in the same assembly can create a sink. It
        /// starts with the cookie at zero and every delegate null, so each event method above stays
        /// a no-op until a handler is assigned.
        /// </summary>
        internal _DPegocStdEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_MouseUpDelegate = null;
            m_MouseMoveDelegate = null;
            m_MouseDownDelegate = null;
            m_KeyUpDelegate = null;
            m_KeyPressDelegate = null;
            m_KeyDownDelegate = null;
            m_DblClickDelegate = null;
            m_ClickDelegate = null;
            m_GridNumberDelegate = null;
            m_PreVScrollDelegate = null;
            m_PreHScrollDelegate = null;
            m_CustomMenuDelegate = null;
            m_TableAnnotationDelegate = null;
            m_CustomGridNumbersDelegate = null;
            m_XAxisDelegate = null;
            m_YAxisDelegate = null;
            m_XAxisLabelDelegate = null;
            m_YAxisLabelDelegate = null;
            m_MultiBottomTitleDelegate = null;
            m_MultiSubTitleDelegate = null;
            m_SubTitleDelegate = null;
            m_MainTitleDelegate = null;
            m_PopupMenuDelegate = null;
            m_CustomizeDlgDelegate = null;
            m_PreCursorMoveDelegate = null;
            m_HorzScrollDelegate = null;
            m_ZoomOutDelegate = null;
            m_ZoomInDelegate = null;
            m_VertLineAnnotHotSpotDelegate = null;
            m_HorzLineAnnotHotSpotDelegate = null;
            m_YAxisAnnotHotSpotDelegate = null;
            m_XAxisAnnotHotSpotDelegate = null;
            m_GraphAnnotHotSpotDelegate = null;
            m_CursorMovedDelegate = null;
            m_DataHotSpotDelegate = null;
            m_TableHotSpotDelegate = null;
            m_GraphHotSpotDelegate = null;
            m_PointHotSpotDelegate = null;
            m_SubsetHotSpotDelegate = null;
            m_ParamUpdateDelegate = null;
            m_VertScrollDelegate = null;
        }
    }
}
