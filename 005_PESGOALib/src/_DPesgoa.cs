/*
 * Declares the late-bound COM dispatch interface of a charting control so managed code can drive
 * it. Each member carries a dispatch ID, and the runtime turns every call into an
 * IDispatch::Invoke with that ID. Plain methods take short sizes, positions or BSTR file names and
 * return bool. Indexed properties are split into get_/set_ pairs that share one ID, take one or
 * two leading indexes, and pass the stored value as each setter's last argument. Nothing is stored
 * here: every value lives in the COM object that this interface is cast from.
 */
namespace PESGOALib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    /// <summary>
    /// ComImport means no member has a managed body; the runtime supplies each call. Because the
    /// interface is IDispatch-only, calls are routed by DispId and not by slot position. Reordering
    /// members is therefore harmless, but changing a DispId makes that call reach a different
    /// member of the control. The Guid is the interface ID the runtime asks the COM object for when
    /// it is cast to this type. The type-library flags mark the interface as hidden and
    /// dispatchable.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable), Guid("860FFAFC-5AAA-11D2-81EB-006008A2E49D")]
    public interface _DPesgoa
    {
        /// <summary>
        /// PreserveSig and InternalCall appear on every member. They declare the method as
        /// runtime-implemented with its signature kept exactly as written, so parameter and return
        /// types must match what the control's Invoke accepts. A bool result travels as a COM
        /// boolean and is converted back to a managed bool.
        /// </summary>
        [DispId(112), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEreinitialize();
        /// <summary>
        /// Both arguments are 16-bit shorts, so each must fit in -32768 to 32767. An int from
        /// caller code needs an explicit cast, and that cast wraps values outside this range.
        /// </summary>
        [DispId(113), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEresetimage(short nXAspect, short nYAspect);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(114)]
        bool PEInvalidate();
        /// <summary>
        /// Hex and decimal DispIds form one numbering sequence: 0x73 is 115, following 114 above,
        /// and 0x74 to 0x77 run on to 118 and 119 before the decimal 120. Keep this in mind when
        /// checking for gaps or clashes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x73)]
        bool PEreinitializecustoms();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x74)]
        bool PEcopybitmaptoclipboard(short nXPixels, short nYPixels);
        /// <summary>
        /// The file name is marshalled as a BSTR, and the control receives it as a COM string. The
        /// bool result is the only outcome this signature reports.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x75)]
        bool PEcopybitmaptofile(short nXPixels, short nYPixels, [MarshalAs(UnmanagedType.BStr)] string szFilename);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x76)]
        bool PEcopymetatoclipboard(short nWidth, short nHeight);
        [DispId(0x77), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEcopymetatofile(short nWidth, short nHeight, [MarshalAs(UnmanagedType.BStr)] string szFilename);
        [DispId(120), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PElaunchcolordialog();
        [DispId(0x79), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PElaunchcustomize();
        [DispId(0x7a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PElaunchexport();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7b)]
        bool PElaunchfontdialog();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7c)]
        bool PElaunchmaximize();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7d)]
        bool PElaunchpopupmenu(short nXPos, short nYPos);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7e)]
        bool PElaunchprintdialog(bool bFullPage, short nWidth, short nHeight);
        [DispId(0x7f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PElaunchtextexport(bool bToFile, [MarshalAs(UnmanagedType.BStr)] string szFilename);
        /// <summary>
        /// C# cannot declare an indexed property with two arguments here, so callers use
        /// get_YData(s, p) and set_YData(s, p, v) directly. Both share DispId 0x81; the runtime
        /// sends the getter as a property get and the setter as a property put. The value is a
        /// float, so about seven significant digits survive: storing 123456789 reads back as
        /// 123456792.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x81), SpecialName]
        float get_YData(int subsetindex, int pointindex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x81), SpecialName]
        void set_YData(int subsetindex, int pointindex, float p2);
        /// <summary>
        /// 130 is 0x82, the next ID after YData's 0x81. This getter and setter pair uses a single
        /// short index, unlike the int pair indexes of the data properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(130), SpecialName]
        short get_RandomSubsetsToGraph(short index);
        [DispId(130), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_RandomSubsetsToGraph(short index, short p1);
        /// <summary>
        /// The returned BSTR is converted into a managed string by the marshaller. Caller code
        /// never handles or frees the COM string itself.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x83), SpecialName]
        string get_SubsetLabels(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x83), SpecialName]
        void set_SubsetLabels(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// OLE_COLOR is carried as a uint. In an ordinary colour, red sits in the low byte, then
        /// green, then blue, so pure red is 0x000000FF and pure blue is 0x00FF0000. Passing a
        /// System.Drawing colour's ToArgb value unchanged would swap red and blue and put alpha in
        /// the high byte.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x84), SpecialName]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_SubsetColors(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x84)]
        void set_SubsetColors(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [SpecialName, DispId(0x85), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_SubsetPointTypes(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x85)]
        void set_SubsetPointTypes(short index, short p1);
        [SpecialName, DispId(0x86), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_SubsetLineTypes(short index);
        [DispId(0x86), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_SubsetLineTypes(short index, short p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x87), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        string get_DataPointLabels(int subsetindex, int pointindex);
        [SpecialName, DispId(0x87), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_DataPointLabels(int subsetindex, int pointindex, [MarshalAs(UnmanagedType.BStr)] string p2);
        /// <summary>
        /// This pair follows the same pattern as YData: int subset and point indexes and a float
        /// value. It uses its own DispId 0x88, so it addresses a separate property of the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x88), SpecialName]
        float get_ZData(int subsetindex, int pointindex);
        [DispId(0x88), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ZData(int subsetindex, int pointindex, float p2);
        /// <summary>
        /// The coordinate is a double, unlike the float data values. The index is a short, so at
        /// most 32768 non-negative slots are reachable through this and the other single-index
        /// annotation properties.
        /// </summary>
        [DispId(0x92), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_GraphAnnotationX(short index);
        [DispId(0x92), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_GraphAnnotationX(short index, double p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x93), SpecialName]
        double get_GraphAnnotationY(short index);
        [DispId(0x93), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_GraphAnnotationY(short index, double p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x94)]
        string get_GraphAnnotationText(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x94)]
        void set_GraphAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x95)]
        double get_XAxisAnnotation(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x95), SpecialName]
        void set_XAxisAnnotation(short index, double p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName, DispId(150), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        string get_XAxisAnnotationText(short index);
        [SpecialName, DispId(150), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_XAxisAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x97)]
        double get_YAxisAnnotation(short index);
        [DispId(0x97), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_YAxisAnnotation(short index, double p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x98), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        string get_YAxisAnnotationText(short index);
        [DispId(0x98), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_YAxisAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(0x9d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_HorzLineAnnotation(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9d)]
        void set_HorzLineAnnotation(short index, double p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x9e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        string get_HorzLineAnnotationText(short index);
        [SpecialName, DispId(0x9e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_HorzLineAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9f)]
        short get_HorzLineAnnotationType(short index);
        [SpecialName, DispId(0x9f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_HorzLineAnnotationType(short index, short p1);
        /// <summary>
        /// The ComAliasName attribute only records that the uint is an OLE_COLOR in the type
        /// library. It does not change how the value is marshalled, so the byte order described for
        /// SubsetColors applies here too.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [SpecialName, DispId(160), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        uint get_HorzLineAnnotationColor(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(160)]
        void set_HorzLineAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [DispId(0xa1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_VertLineAnnotation(short index);
        [SpecialName, DispId(0xa1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_VertLineAnnotation(short index, double p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName, DispId(0xa2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        string get_VertLineAnnotationText(short index);
        [DispId(0xa2), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_VertLineAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(0xa3), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_VertLineAnnotationType(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa3)]
        void set_VertLineAnnotationType(short index, short p1);
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(0xa4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        uint get_VertLineAnnotationColor(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa4)]
        void set_VertLineAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// The annotation getters and setters are spread across non-adjacent IDs. For example, text
        /// is at 0x94, colour at 0xae, type at 0xb3, axis at 0xbf and hot spot at 0x129. Look up
        /// each member by its own DispId, not by its neighbours.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xae)]
        uint get_GraphAnnotationColor(short index);
        [SpecialName, DispId(0xae), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_GraphAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [return: ComAliasName("stdole.OLE_COLOR")]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xaf)]
        uint get_XAxisAnnotationColor(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xaf), SpecialName]
        void set_XAxisAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(0xb0), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        uint get_YAxisAnnotationColor(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xb0)]
        void set_YAxisAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [SpecialName, DispId(0xb3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_GraphAnnotationType(short index);
        [DispId(0xb3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_GraphAnnotationType(short index, short p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(180), SpecialName]
        short get_SubsetsToLegend(short index);
        [SpecialName, DispId(180), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_SubsetsToLegend(short index, short p1);
        [SpecialName, DispId(0xb5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_LegendAnnotationType(short index);
        [DispId(0xb5), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_LegendAnnotationType(short index, short p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb6)]
        string get_LegendAnnotationText(short index);
        [SpecialName, DispId(0xb6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_LegendAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [return: ComAliasName("stdole.OLE_COLOR")]
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb7)]
        uint get_LegendAnnotationColor(short index);
        [SpecialName, DispId(0xb7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_LegendAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// Unlike YData and ZData, this pair takes short subset and point indexes. A point index
        /// above 32767 cannot be addressed here: casting 40000 to short gives 40000 - 65536 =
        /// -25536.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbd)]
        uint get_PointColors(short subsetindex, short pointindex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xbd)]
        void set_PointColors(short subsetindex, short pointindex, [ComAliasName("stdole.OLE_COLOR")] uint p2);
        /// <summary>
        /// 190 is 0xbe, which sits between 0xbd for PointColors and 0xbf for GraphAnnotationAxis.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(190), SpecialName]
        short get_MultiAxesSubsets(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(190)]
        void set_MultiAxesSubsets(short index, short p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbf), SpecialName]
        short get_GraphAnnotationAxis(short index);
        [DispId(0xbf), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_GraphAnnotationAxis(short index, short p1);
        [DispId(0xc0), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_HorzLineAnnotationAxis(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc0)]
        void set_HorzLineAnnotationAxis(short index, short p1);
        /// <summary>
        /// The proportion is a float indexed by a short. The signature sets no range on the value;
        /// any limit is enforced by the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xc1)]
        float get_MultiAxesProportions(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xc1)]
        void set_MultiAxesProportions(short index, float p1);
        [DispId(0xc2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_LegendAnnotationAxis(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc2), SpecialName]
        void set_LegendAnnotationAxis(short index, short p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xc9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        string get_MultiSubTitles(short index);
        [SpecialName, DispId(0xc9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_MultiSubTitles(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xca), SpecialName]
        string get_MultiBottomTitles(short index);
        [DispId(0xca), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_MultiBottomTitles(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// This pair carries a double under DispId 0xde, distinct from YData's float under 0x81. It
        /// is a separate property of the control, not a wider view of the same call, and values
        /// survive to about 15 to 16 significant digits.
        /// </summary>
        [SpecialName, DispId(0xde), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_YDataII(int subsetindex, int pointindex);
        [DispId(0xde), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_YDataII(int subsetindex, int pointindex, double p2);
        /// <summary>
        /// 250 is 0xfa, so this pair sits in the same hex range as YDataII and takes the same int
        /// subset and point indexes with a double value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(250), SpecialName]
        double get_XDataII(int subsetindex, int pointindex);
        [DispId(250), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_XDataII(int subsetindex, int pointindex, double p2);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x101)]
        short get_OverlapMultiAxes(short index);
        [SpecialName, DispId(0x101), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_OverlapMultiAxes(short index, short p1);
        [return: ComAliasName("stdole.OLE_COLOR")]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x106), SpecialName]
        uint get_SubsetShades(short index);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x106)]
        void set_SubsetShades(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// Both indexes are shorts and are passed before the double value in the setter. Invoke
        /// matches arguments by position, so swapping sindex and pindex would address a different
        /// coefficient.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x127)]
        double get_BestFitCoeffs(short sindex, short pindex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x127), SpecialName]
        void set_BestFitCoeffs(short sindex, short pindex, double p2);
        [DispId(0x128), SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_SubsetDegree(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x128)]
        void set_SubsetDegree(short index, short p1);
        [SpecialName, MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x129)]
        short get_GraphAnnotationHotSpot(short index);
        [SpecialName, DispId(0x129), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_GraphAnnotationHotSpot(short index, short p1);
        /// <summary>
        /// A single short index selects the label; the string is exchanged as a BSTR in both
        /// directions.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x139), SpecialName]
        string get_PointLabels(short index);
        [SpecialName, DispId(0x139), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_PointLabels(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// The string parameter is named szURL here and in the next three methods, including the
        /// ones taking file names. Whether the call succeeded comes back only through the bool.
        /// </summary>
        [DispId(0x13a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEloadURL([MarshalAs(UnmanagedType.BStr)] string szURL);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x13b)]
        bool PEloadfromfile([MarshalAs(UnmanagedType.BStr)] string szURL);
        /// <summary>
        /// Saving uses DispId 0x13c, loading from a file uses 0x13b, and SerializeToFile uses
        /// 0x146. These are three distinct members of the control even though each takes one BSTR
        /// and returns bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x13c)]
        bool PEsavetofile([MarshalAs(UnmanagedType.BStr)] string szURL);
        [DispId(0x146), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool SerializeToFile([MarshalAs(UnmanagedType.BStr)] string szURL);
        /// <summary>
        /// The negative DispId is in the range COM reserves for standard members, not in the
        /// control's own numbering. This call takes no arguments and returns nothing.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }
}
