/*
 * Declares a managed, late-bound view of a COM dispatch interface, so .NET code can drive an
 * external component through calls that the runtime sends to IDispatch::Invoke, keyed by each
 * member's DispId. Indexed values appear as get_ and set_ method pairs that share one DispId, with
 * the index arguments first and, in the setter, the new value last. Actions return bool and take
 * short or int sizes and BSTR strings. Results come back two ways: ref primitives on the older
 * members, and out or ref object VARIANTs on the Ex members. All state lives in the COM object
 * behind the wrapper.
 */
namespace PEGOCSTDLib
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// With ComImport and this Guid, casting the COM object to this interface succeeds only if the
    /// object answers QueryInterface for that identifier, so changing the Guid breaks the cast.
    /// Because the interface is IDispatch-only, the order of members here fixes no vtable slot, but
    /// every DispId must match the server's numbering, or a call reaches the wrong member or fails
    /// inside Invoke.
    /// </summary>
    [TypeLibType(4112)]
    [Guid("45D834DF-8D13-4A8F-A0FF-1478F2E0C32B")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [ComImport()]
    public interface _DPegocStd
    {
        /// <summary>
        /// Negative DispIds are reserved by COM for standard members. This one takes no arguments
        /// and returns nothing, so a failure can surface only as a COMException.
        /// </summary>
        [DispId(-552)]
        void AboutBox();
        [DispId(119)]
        bool PEreinitialize();
        /// <summary>
        /// Both arguments are short, so values must fit -32768..32767. An int needs an explicit
        /// cast, and an unchecked cast of 40000 silently wraps to -25536 (40000 - 65536).
        /// </summary>
        [DispId(120)]
        bool PEresetimage(short nXAspect, short nYAspect);
        [DispId(121)]
        bool PEInvalidate();
        [DispId(122)]
        bool PEreinitializecustoms();
        /// <summary>
        /// The bool result is a VARIANT_BOOL converted by interop. A false result carries no reason
        /// with it.
        /// </summary>
        [DispId(123)]
        bool PEcopybitmaptoclipboard(short nXPixels, short nYPixels);
        /// <summary>
        /// szFilename is marshalled as a BSTR built for the duration of the call, and a null string
        /// is sent as a null BSTR. The short pixel sizes cap each dimension at 32767.
        /// </summary>
        [DispId(124)]
        bool PEcopybitmaptofile(
            short nXPixels, 
            short nYPixels, 
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        [DispId(125)]
        bool PEcopymetatoclipboard(
            short nWidth, 
            short nHeight);
        [DispId(126)]
        bool PEcopymetatofile(
            short nWidth, 
            short nHeight, 
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        /// <summary>
        /// The enum is sent as its underlying integer, so an integer cast to ePElaunchIDs that
        /// names no member still passes the managed side unchanged. The short result is returned as
        /// the server sets it.
        /// </summary>
        [DispId(128)]
        short PElaunchcustomizeEx(
            ePElaunchIDs nTabToShow);
        [DispId(129)]
        bool PElaunchexport();
        [DispId(131)]
        bool PElaunchmaximize();
        [DispId(132)]
        bool PElaunchpopupmenu(
            short nXPos, 
            short nYPos);
        /// <summary>
        /// bFullPage is an int rather than a bool, so the caller supplies the integer itself. The
        /// width and height are short and are limited to 32767.
        /// </summary>
        [DispId(133)]
        bool PElaunchprintdialog(
            int bFullPage, 
            short nWidth, 
            short nHeight);
        [DispId(134)]
        bool PElaunchtextexport(
            int bToFile, 
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        /// <summary>
        /// Each get_/set_ pair under one DispId addresses the same indexed slot. The getter passes
        /// only the index, and the setter passes the index and then the value p1. For example,
        /// set_RandomSubsetsToGraph(2, 5) writes slot 2, and get_RandomSubsetsToGraph(2) reads slot
        /// 2 back from the component.
        /// </summary>
        [DispId(136)]
        short get_RandomSubsetsToGraph(
            short index);
        [DispId(136)]
        void set_RandomSubsetsToGraph(
            short index, 
            short p1);
        [DispId(137)]
        short get_RandomPointsToGraph(
            short index);
        [DispId(137)]
        void set_RandomPointsToGraph(
            short index, 
            short p1);
        [DispId(138)]
        short get_AutoStatSubsets(
            short index);
        [DispId(138)]
        void set_AutoStatSubsets(
            short index, 
            short p1);
        /// <summary>
        /// The returned BSTR is converted to a managed string, and the interop marshaller frees the
        /// native BSTR afterwards.
        /// </summary>
        [DispId(139)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_SubsetLabels(
            short index);
        [DispId(139)]
        void set_SubsetLabels(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// Unlike the subset-label pair, this index is an int. So index 40000 is legal here, but it
        /// would not fit the short index of get_SubsetLabels.
        /// </summary>
        [DispId(140)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_PointLabels(
            int index);
        [DispId(140)]
        void set_PointLabels(
            int index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// OLE_COLOR travels as a 32-bit uint. For a plain RGB value the low byte is red, then
        /// green, then blue: pure red is 0x000000FF and pure blue is 0x00FF0000.
        /// ColorTranslator.ToOle returns an int, which needs an unchecked cast to uint before it is
        /// passed here.
        /// </summary>
        [DispId(141)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_SubsetColors(
            short index);
        [DispId(141)]
        void set_SubsetColors(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [DispId(142)]
        short get_AltFrequencies(
            short index);
        [DispId(142)]
        void set_AltFrequencies(
            short index, 
            short p1);
        /// <summary>
        /// The returned integer is reinterpreted as ePointType without checking. A value outside
        /// the named members still arrives, and Enum.IsDefined can tell it apart.
        /// </summary>
        [DispId(143)]
        ePointType get_SubsetPointTypes(
            short index);
        [DispId(143)]
        void set_SubsetPointTypes(
            short index, 
            ePointType p1);
        [DispId(144)]
        eLineType get_SubsetLineTypes(
            short index);
        [DispId(144)]
        void set_SubsetLineTypes(
            short index, 
            eLineType p1);
        /// <summary>
        /// Annotation coordinates are full doubles, while the index stays short. Each coordinate,
        /// text and colour pair below uses its own DispId but the same index range.
        /// </summary>
        [DispId(154)]
        double get_GraphAnnotationX(
            short index);
        [DispId(154)]
        void set_GraphAnnotationX(
            short index, 
            double p1);
        [DispId(155)]
        double get_GraphAnnotationY(
            short index);
        [DispId(155)]
        void set_GraphAnnotationY(
            short index, 
            double p1);
        [DispId(156)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_GraphAnnotationText(
            short index);
        [DispId(156)]
        void set_GraphAnnotationText(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(157)]
        double get_XAxisAnnotation(
            short index);
        [DispId(157)]
        void set_XAxisAnnotation(
            short index, 
            double p1);
        [DispId(158)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_XAxisAnnotationText(
            short index);
        [DispId(158)]
        void set_XAxisAnnotationText(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(159)]
        double get_YAxisAnnotation(
            short index);
        [DispId(159)]
        void set_YAxisAnnotation(
            short index, 
            double p1);
        [DispId(160)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_YAxisAnnotationText(
            short index);
        [DispId(160)]
        void set_YAxisAnnotationText(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(165)]
        double get_HorzLineAnnotation(
            short index);
        [DispId(165)]
        void set_HorzLineAnnotation(
            short index, 
            double p1);
        [DispId(166)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_HorzLineAnnotationText(
            short index);
        [DispId(166)]
        void set_HorzLineAnnotationText(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(167)]
        eLineAnnotationType get_HorzLineAnnotationType(
            short index);
        [DispId(167)]
        void set_HorzLineAnnotationType(
            short index, 
            eLineAnnotationType p1);
        [DispId(168)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_HorzLineAnnotationColor(
            short index);
        [DispId(168)]
        void set_HorzLineAnnotationColor(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [DispId(169)]
        double get_VertLineAnnotation(
            short index);
        [DispId(169)]
        void set_VertLineAnnotation(
            short index, 
            double p1);
        [DispId(170)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_VertLineAnnotationText(
            short index);
        [DispId(170)]
        void set_VertLineAnnotationText(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(171)]
        eLineAnnotationType get_VertLineAnnotationType(
            short index);
        [DispId(171)]
        void set_VertLineAnnotationType(
            short index, 
            eLineAnnotationType p1);
        [DispId(172)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_VertLineAnnotationColor(
            short index);
        [DispId(172)]
        void set_VertLineAnnotationColor(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [DispId(182)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_GraphAnnotationColor(
            short index);
        [DispId(182)]
        void set_GraphAnnotationColor(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [DispId(183)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_XAxisAnnotationColor(
            short index);
        [DispId(183)]
        void set_XAxisAnnotationColor(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [DispId(184)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_YAxisAnnotationColor(
            short index);
        [DispId(184)]
        void set_YAxisAnnotationColor(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [DispId(187)]
        eGraphAnnotationType get_GraphAnnotationType(
            short index);
        [DispId(187)]
        void set_GraphAnnotationType(
            short index, 
            eGraphAnnotationType p1);
        [DispId(188)]
        short get_SubsetsToLegend(
            short index);
        [DispId(188)]
        void set_SubsetsToLegend(
            short index, 
            short p1);
        [DispId(189)]
        eLegendAnnotationType get_LegendAnnotationType(
            short index);
        [DispId(189)]
        void set_LegendAnnotationType(
            short index, 
            eLegendAnnotationType p1);
        [DispId(190)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LegendAnnotationText(
            short index);
        [DispId(190)]
        void set_LegendAnnotationText(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(191)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_LegendAnnotationColor(
            short index);
        [DispId(191)]
        void set_LegendAnnotationColor(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// Two int indexes select one cell of a two-dimensional table, subset first and point
        /// second. In the setter the colour p2 comes last, after both indexes.
        /// </summary>
        [DispId(203)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_PointColors(
            int subsetindex, 
            int pointindex);
        [DispId(203)]
        void set_PointColors(
            int subsetindex, 
            int pointindex, 
            [ComAliasName("stdole.OLE_COLOR")] uint p2);
        [DispId(204)]
        short get_MultiAxesSubsets(
            short index);
        [DispId(204)]
        void set_MultiAxesSubsets(
            short index, 
            short p1);
        [DispId(205)]
        short get_GraphAnnotationAxis(
            short index);
        [DispId(205)]
        void set_GraphAnnotationAxis(
            short index, 
            short p1);
        [DispId(206)]
        short get_HorzLineAnnotationAxis(
            short index);
        [DispId(206)]
        void set_HorzLineAnnotationAxis(
            short index, 
            short p1);
        /// <summary>
        /// The proportion is a single-precision float, so about seven significant digits survive
        /// the round trip.
        /// </summary>
        [DispId(207)]
        float get_MultiAxesProportions(
            short index);
        [DispId(207)]
        void set_MultiAxesProportions(
            short index, 
            float p1);
        [DispId(208)]
        short get_LegendAnnotationAxis(
            short index);
        [DispId(208)]
        void set_LegendAnnotationAxis(
            short index, 
            short p1);
        [DispId(215)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_MultiSubTitles(
            short index);
        [DispId(215)]
        void set_MultiSubTitles(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(216)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_MultiBottomTitles(
            short index);
        [DispId(216)]
        void set_MultiBottomTitles(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// Both indexes are int, and the value is a double, so a value such as 123456789.0 keeps
        /// every digit here.
        /// </summary>
        [DispId(237)]
        double get_YDataII(
            int subsetindex, 
            int pointindex);
        [DispId(237)]
        void set_YDataII(
            int subsetindex, 
            int pointindex, 
            double p2);
        [DispId(244)]
        short get_OverlapMultiAxes(
            short index);
        [DispId(244)]
        void set_OverlapMultiAxes(
            short index, 
            short p1);
        [DispId(249)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_SubsetShades(
            short index);
        [DispId(249)]
        void set_SubsetShades(
            short index, 
            [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// Unlike the per-point data pairs, both indexes here are short, limiting each to 32767.
        /// </summary>
        [DispId(283)]
        double get_BestFitCoeffs(
            short sindex, 
            short pindex);
        [DispId(283)]
        void set_BestFitCoeffs(
            short sindex, 
            short pindex, 
            double p2);
        [DispId(284)]
        short get_SubsetDegree(
            short index);
        [DispId(284)]
        void set_SubsetDegree(
            short index, 
            short p1);
        /// <summary>
        /// The getter returns bool but the setter takes an int. Copying one hotspot flag to another
        /// therefore needs a conversion such as set_GraphAnnotationHotSpot(j,
        /// get_GraphAnnotationHotSpot(i) ? 1 : 0).
        /// </summary>
        [DispId(285)]
        bool get_GraphAnnotationHotSpot(
            short index);
        [DispId(285)]
        void set_GraphAnnotationHotSpot(
            short index, 
            int p1);
        /// <summary>
        /// XData and XDataII use separate DispIds and differ in precision. A float holds
        /// 123456789.0 only as 123456792, because floats near that size are spaced 8 apart. The
        /// double-valued XDataII pair below keeps the exact value.
        /// </summary>
        [DispId(299)]
        float get_XData(
            int subsetindex, 
            int pointindex);
        [DispId(299)]
        void set_XData(
            int subsetindex, 
            int pointindex, 
            float p2);
        [DispId(300)]
        double get_XDataII(
            int subsetindex, 
            int pointindex);
        [DispId(300)]
        void set_XDataII(
            int subsetindex, 
            int pointindex, 
            double p2);
        /// <summary>
        /// The URL is sent as a BSTR. The bool result is the only outcome reported.
        /// </summary>
        [DispId(301)]
        bool LoadFromURL(
            [MarshalAs(UnmanagedType.BStr)] string szURL);
        [DispId(302)]
        bool PEloadfromfile(
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        [DispId(303)]
        bool PEsavetofile(
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        [DispId(316)]
        bool SerializeToFile(
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        /// <summary>
        /// The result is a VARIANT unpacked to object, so its concrete type is known only at run
        /// time and must be checked before casting. Width and height are short.
        /// </summary>
        [DispId(317)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object PNGToStream(
            short nWidth, 
            short nHeight);
        [DispId(318)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SerializeToStream();
        [DispId(319)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SaveToStream();
        [DispId(320)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object JPEGToStream(
            short nWidth, 
            short nHeight);
        /// <summary>
        /// This per-point enum pair uses int indexes, while the subset-level lookups that follow
        /// take short indexes.
        /// </summary>
        [DispId(403)]
        ePointType get_PointTypes(
            int subsetindex, 
            int pointindex);
        [DispId(403)]
        void set_PointTypes(
            int subsetindex, 
            int pointindex, 
            ePointType p2);
        [DispId(404)]
        short get_SubsetForPointTypes(
            short index);
        [DispId(404)]
        void set_SubsetForPointTypes(
            short index, 
            short p1);
        [DispId(405)]
        short get_SubsetForPointColors(
            short index);
        [DispId(405)]
        void set_SubsetForPointColors(
            short index, 
            short p1);
        /// <summary>
        /// Table cells are addressed as row then column, each a short. The setter adds the enum
        /// value p2 last.
        /// </summary>
        [DispId(406)]
        eLegendAnnotationType get_TAType(
            short rowindex, 
            short columnindex);
        [DispId(406)]
        void set_TAType(
            short rowindex, 
            short columnindex, 
            eLegendAnnotationType p2);
        /// <summary>
        /// As with the other hotspot pairs, the getter yields bool while the setter expects an int.
        /// </summary>
        [DispId(407)]
        bool get_TAHotSpot(
            short rowindex, 
            short columnindex);
        [DispId(407)]
        void set_TAHotSpot(
            short rowindex, 
            short columnindex, 
            int p2);
        [DispId(408)]
        short get_TAColumnWidth(
            short columnindex);
        [DispId(408)]
        void set_TAColumnWidth(
            short columnindex, 
            short p1);
        [DispId(409)]
        eTAJustification get_TAJustification(
            short rowindex, 
            short columnindex);
        [DispId(409)]
        void set_TAJustification(
            short rowindex, 
            short columnindex, 
            eTAJustification p2);
        [DispId(410)]
        bool get_HorzLineAnnotHotSpot(
            short index);
        [DispId(410)]
        void set_HorzLineAnnotHotSpot(
            short index, 
            int p1);
        [DispId(411)]
        bool get_VertLineAnnotHotSpot(
            short index);
        [DispId(411)]
        void set_VertLineAnnotHotSpot(
            short index, 
            int p1);
        [DispId(412)]
        eHatchType get_SubsetHatch(
            short index);
        [DispId(412)]
        void set_SubsetHatch(
            short index, 
            eHatchType p1);
        [DispId(413)]
        eHatchType get_PointHatch(
            int subsetindex, 
            int pointindex);
        [DispId(413)]
        void set_PointHatch(
            int subsetindex, 
            int pointindex, 
            eHatchType p2);
        [DispId(414)]
        ePlottingMethods get_PlottingMethods(
            short index);
        [DispId(414)]
        void set_PlottingMethods(
            short index, 
            ePlottingMethods p1);
        [DispId(415)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_TAText(
            short rowindex, 
            short columnindex);
        [DispId(415)]
        void set_TAText(
            short rowindex, 
            short columnindex, 
            [MarshalAs(UnmanagedType.BStr)] string p2);
        [DispId(416)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_TAFonts(
            short rowindex, 
            short columnindex);
        [DispId(416)]
        void set_TAFonts(
            short rowindex, 
            short columnindex, 
            [MarshalAs(UnmanagedType.BStr)] string p2);
        [DispId(417)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_TAColor(
            short rowindex, 
            short columnindex);
        [DispId(417)]
        void set_TAColor(
            short rowindex, 
            short columnindex, 
            [ComAliasName("stdole.OLE_COLOR")] uint p2);
        [DispId(418)]
        double get_GridHotSpotValue(
            short index);
        [DispId(418)]
        void set_GridHotSpotValue(
            short index, 
            double p1);
        /// <summary>
        /// Menu entries are addressed by a menu index and a submenu index. The enum value crosses
        /// as its integer, unchecked on the managed side.
        /// </summary>
        [DispId(446)]
        eCustomMenu get_CustomMenu(
            short menuindex, 
            short submenuindex);
        [DispId(446)]
        void set_CustomMenu(
            short menuindex, 
            short submenuindex, 
            eCustomMenu p2);
        [DispId(447)]
        eCustomMenuState get_CustomMenuState(
            short menuindex, 
            short submenuindex);
        [DispId(447)]
        void set_CustomMenuState(
            short menuindex, 
            short submenuindex, 
            eCustomMenuState p2);
        [DispId(448)]
        eCustomMenuLocation get_CustomMenuLocation(
            short index);
        [DispId(448)]
        void set_CustomMenuLocation(
            short index, 
            eCustomMenuLocation p1);
        [DispId(449)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CustomMenuText(
            short index);
        [DispId(449)]
        void set_CustomMenuText(
            short index, 
            [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// C# requires ref arguments to be definitely assigned before the call, even though the
        /// component writes them. Initialise all three, for example to 0, and read them afterwards.
        /// </summary>
        [DispId(450)]
        void GetHotSpotData(
            ref short pHotSpotType, 
            ref int pExtra1, 
            ref int pExtra2);
        /// <summary>
        /// The four edges come back through short refs, so each coordinate is limited to
        /// -32768..32767. The Ex form below returns the same kind of edges as VARIANTs instead.
        /// </summary>
        [DispId(451)]
        void GetRectGraph(
            ref short pLeft, 
            ref short pTop, 
            ref short pRight, 
            ref short pBottom);
        [DispId(452)]
        void GetRectAxis(
            ref short pLeft, 
            ref short pTop, 
            ref short pRight, 
            ref short pBottom);
        [DispId(453)]
        void GetSpringDayLight(
            ref short pMonth, 
            ref short pDay, 
            ref short pHour);
        /// <summary>
        /// The setter takes plain values while its getter partner fills refs. The order Month, Day,
        /// Hour is the same in both.
        /// </summary>
        [DispId(454)]
        void SetSpringDayLight(
            short Month, 
            short Day, 
            short Hour);
        [DispId(455)]
        void GetFallDayLight(
            ref short pMonth, 
            ref short pDay, 
            ref short pHour);
        [DispId(456)]
        void SetFallDayLight(
            short Month, 
            short Day, 
            short Hour);
        /// <summary>
        /// Two of the outputs are doubles, while the axis number is a short. All three must be
        /// assigned before the call.
        /// </summary>
        [DispId(457)]
        void GetGraphLoc(
            ref short pnAxis, 
            ref double pdXValue, 
            ref double pdYValue);
        [DispId(458)]
        void GetLastMouseMove(
            ref short pnX, 
            ref short pnY);
        [DispId(459)]
        bool PEdrawtable(short TableAnnotationIndex);
        /// <summary>
        /// The int result is returned as it stands, and this interface gives it no further meaning.
        /// </summary>
        [DispId(460)]
        int PEgetmeta();
        /// <summary>
        /// Unlike PEresetimage, all four arguments are int, so sizes and origins above 32767 can be
        /// passed without wrapping.
        /// </summary>
        [DispId(461)]
        bool PEresetimageEx(
            int nExtX, 
            int nExtY, 
            int nOrgX, 
            int nOrgY);
        [DispId(462)]
        bool PEreset();
        [DispId(464)]
        bool PEcopyjpegtofile(
            short nXPixels, 
            short nYPixels, 
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        [DispId(465)]
        bool PEcopypngtofile(
            short nXPixels, 
            short nYPixels, 
            [MarshalAs(UnmanagedType.BStr)] string szFilename);
        [DispId(466)]
        bool PEcopypngtoclipboard(
            short nXPixels, 
            short nYPixels);
        /// <summary>
        /// Width and Height are int, but Orient is a short.
        /// </summary>
        [DispId(467)]
        bool PEprintgraph(
            int Width, 
            int Height, 
            short Orient);
        /// <summary>
        /// The five ref arguments are sent to the component and may be overwritten by it, so their
        /// values after the call may differ from those passed in. The three trailing ints are
        /// passed by value and are never written back.
        /// </summary>
        [DispId(468)]
        bool PEconvpixeltograph(
            ref int pnAxis, 
            ref int pnX, 
            ref int pnY, 
            ref double pfX, 
            ref double pfY, 
            int bRightAxis, 
            int bTopAxis, 
            int bViceVersa);
        [DispId(469)]
        bool PEgethotspot(
            short nX, 
            short nY);
        /// <summary>
        /// Both counts are int, so starting points past 32767 are reachable, unlike the short-sized
        /// image calls.
        /// </summary>
        [DispId(470)]
        bool PEpartialresetimage(
            int StartPoint, 
            int PointsToAdd);
        /// <summary>
        /// ZData uses single precision, like XData, so large values lose low digits the same way.
        /// </summary>
        [DispId(499)]
        float get_ZData(
            int subsetindex, 
            int pointindex);
        [DispId(499)]
        void set_ZData(
            int subsetindex, 
            int pointindex, 
            float p2);
        [DispId(524)]
        bool LoadFromURLex(
            [MarshalAs(UnmanagedType.BStr)] string szURL, 
            int lex);
        /// <summary>
        /// This pair uses an int index. Its getter returns bool and its setter takes an int, so a
        /// copy needs a ternary conversion.
        /// </summary>
        [DispId(525)]
        bool get_SubsetObstacles(
            int nSubsetIndex);
        [DispId(525)]
        void set_SubsetObstacles(
            int nSubsetIndex, 
            int p1);
        [DispId(526)]
        int get_GraphAnnotTextLocation(
            int nIndex);
        [DispId(526)]
        void set_GraphAnnotTextLocation(
            int nIndex, 
            int p1);
        [DispId(540)]
        bool PEconvpixeltographEx(
            [MarshalAs(UnmanagedType.Struct)] [In, Out] ref object pnAxis, 
            [MarshalAs(UnmanagedType.Struct)] [In, Out] ref object pnX, 
            [MarshalAs(UnmanagedType.Struct)] [In, Out] ref object pnY, 
            [MarshalAs(UnmanagedType.Struct)] [In, Out] ref object pfX, 
            [MarshalAs(UnmanagedType.Struct)] [In, Out] ref object pfY, 
            int bRightAxis, 
            int bTopAxis, 
            int bViceVersa);
        /// <summary>
        /// These out objects need no initialisation. Each returns as a VARIANT unpacked into a
        /// boxed value whose numeric type is chosen by the server, so convert rather than unbox.
        /// </summary>
        [DispId(541)]
        void GetHotSpotDataEx(
            [MarshalAs(UnmanagedType.Struct)] out object pnHotSpotType, 
            [MarshalAs(UnmanagedType.Struct)] out object pExtra1, 
            [MarshalAs(UnmanagedType.Struct)] out object pExtra2);
        [DispId(542)]
        void GetRectGraphEx(
            [MarshalAs(UnmanagedType.Struct)] out object pnLeft, 
            [MarshalAs(UnmanagedType.Struct)] out object pnTop, 
            [MarshalAs(UnmanagedType.Struct)] out object pnRight, 
            [MarshalAs(UnmanagedType.Struct)] out object pnBottom);
        /// <summary>
        /// Same VARIANT output form as GetRectGraphEx: four boxed edges, read through Convert.
        /// </summary>
        [DispId(543)]
        void GetRectAxisEx(
            [MarshalAs(UnmanagedType.Struct)] out object pnLeft, 
            [MarshalAs(UnmanagedType.Struct)] out object pnTop, 
            [MarshalAs(UnmanagedType.Struct)] out object pnRight, 
            [MarshalAs(UnmanagedType.Struct)] out object pnBottom);
        [DispId(544)]
        void GetSpringDayLightEx(
            [MarshalAs(UnmanagedType.Struct)] out object pnMonth, 
            [MarshalAs(UnmanagedType.Struct)] out object pnDay, 
            [MarshalAs(UnmanagedType.Struct)] out object pnHour);
        [DispId(545)]
        void GetFallDayLightEx(
            [MarshalAs(UnmanagedType.Struct)] out object pnMonth, 
            [MarshalAs(UnmanagedType.Struct)] out object pnDay, 
            [MarshalAs(UnmanagedType.Struct)] out object pnHour);
        [DispId(546)]
        void GetGraphLocEx(
            [MarshalAs(UnmanagedType.Struct)] out object pnAxis, 
            [MarshalAs(UnmanagedType.Struct)] out object pdXValue, 
            [MarshalAs(UnmanagedType.Struct)] out object pdYValue);
        /// <summary>
        /// Two boxed outputs return here, read through Convert like the other Ex members.
        /// </summary>
        [DispId(547)]
        void GetLastMouseMoveEx(
            [MarshalAs(UnmanagedType.Struct)] out object pnX, 
            [MarshalAs(UnmanagedType.Struct)] out object pnY);
    }
}
