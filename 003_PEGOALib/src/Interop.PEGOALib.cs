/*
 * Declares the managed face of a charting ActiveX control's dispatch interface, so .NET code can
 * drive the control through COM. No member has a managed body: the runtime turns each call into an
 * IDispatch invocation keyed by the member's DispId. Action methods such as reinitializing,
 * copying images, launching dialogs, loading and saving take plain arguments and return a bool
 * from the control. Paired get_/set_ methods that share one DispId make up indexed properties for
 * subsets, points, annotations, legends and axes. Indices travel as short or int exactly as each
 * signature declares, and colors travel as OLE_COLOR values held in a uint.
 */
namespace PEGOALib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport means the interface is only a description of a COM type and is never implemented
    /// in managed code, and the Guid must equal the control's interface ID or casting a control
    /// object to this type fails. InterfaceType 2 makes it a dispatch-only interface, so the
    /// runtime finds members by DispId rather than by slot position: reordering the declarations
    /// below changes nothing, but changing any DispId value sends the call to a different member.
    /// </summary>
    [ComImport, TypeLibType((short) 4112), Guid("54F3CD44-5ADA-11D2-81EB-006008A2E49D"), InterfaceType((short) 2)]
    public interface _DPegoa
    {
        /// <summary>
        /// DispIds from 119 through 134 run in one consecutive sequence across these action
        /// methods, written partly in decimal and partly in hex. For example, 0x7e is 126 and 0x7f
        /// is 127, and both sit between decimal 125 and 130, so when a literal is edited the number
        /// matters and the notation does not.
        /// </summary>
        [DispId(119), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEreinitialize();
        /// <summary>
        /// Both aspect arguments are 16-bit, so a caller holding int values must narrow them to the
        /// range -32768..32767 before the call.
        /// </summary>
        [DispId(120), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEresetimage(short nXAspect, short nYAspect);
        /// <summary>
        /// Takes no arguments; like the other action methods, its bool result is whatever the
        /// control returns through IDispatch.
        /// </summary>
        [DispId(121), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEInvalidate();
        /// <summary>
        /// The attribute order differs from its neighbours, but attribute order has no effect on
        /// binding.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(122)]
        bool PEreinitializecustoms();
        /// <summary>
        /// The pixel sizes are shorts, so a bitmap requested through this call cannot be wider or
        /// taller than 32767 pixels.
        /// </summary>
        [DispId(123), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEcopybitmaptoclipboard(short nXPixels, short nYPixels);
        /// <summary>
        /// The file name is marshalled as a BSTR. A null managed string goes out as a null BSTR, so
        /// the control sees no name rather than an empty one.
        /// </summary>
        [DispId(124), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEcopybitmaptofile(short nXPixels, short nYPixels, [MarshalAs(UnmanagedType.BStr)] string szFilename);
        /// <summary>
        /// Same shape as the bitmap clipboard method but under its own DispId, 125. The two shorts
        /// are named as a width and a height here rather than pixel counts.
        /// </summary>
        [DispId(125), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PEcopymetatoclipboard(short nWidth, short nHeight);
        /// <summary>
        /// 0x7e is 126, continuing the sequence after the clipboard metafile call at 125.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x7e)]
        bool PEcopymetatofile(short nWidth, short nHeight, [MarshalAs(UnmanagedType.BStr)] string szFilename);
        /// <summary>
        /// The dialog launchers that start here take no arguments and differ only in DispId: 0x7f
        /// (127), 0x80 (128), 0x81 (129), 130 and 0x83 (131).
        /// </summary>
        [DispId(0x7f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PElaunchcolordialog();
        /// <summary>
        /// 0x80 is 128.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x80)]
        bool PElaunchcustomize();
        /// <summary>
        /// 0x81 is 129, directly before the decimal 130 on the font dialog below.
        /// </summary>
        [DispId(0x81), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PElaunchexport();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(130)]
        bool PElaunchfontdialog();
        /// <summary>
        /// 0x83 is 131.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x83)]
        bool PElaunchmaximize();
        /// <summary>
        /// The popup position is passed as two shorts in the order x then y.
        /// </summary>
        [DispId(0x84), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool PElaunchpopupmenu(short nXPos, short nYPos);
        /// <summary>
        /// The bool comes first and the two shorts follow. Through IDispatch the arguments bind by
        /// position, so swapping them here would silently send the wrong values.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x85)]
        bool PElaunchprintdialog(bool bFullPage, short nWidth, short nHeight);
        /// <summary>
        /// The bool chooses between file output and other output, and the BSTR name rides along in
        /// both cases.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x86)]
        bool PElaunchtextexport(bool bToFile, [MarshalAs(UnmanagedType.BStr)] string szFilename);
        /// <summary>
        /// The getter half of an indexed property at DispId 0x88 (136). Its setter is declared
        /// further down under the same DispId, and the two are paired by that shared number, not by
        /// where they sit in the file.
        /// </summary>
        [DispId(0x88), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_RandomSubsetsToGraph(short index);
        /// <summary>
        /// This load and save group starts at 301 after a large gap from the 130s. Each method here
        /// takes one BSTR argument, whatever its name says about URLs or files.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(301)]
        bool PEloadURL([MarshalAs(UnmanagedType.BStr)] string szURL);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(302)]
        bool PEloadfromfile([MarshalAs(UnmanagedType.BStr)] string szURL);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(303)]
        bool PEsavetofile([MarshalAs(UnmanagedType.BStr)] string szURL);
        /// <summary>
        /// DispId 316 stands apart from the 301..303 group, so this is a separate member and not an
        /// alias of PEsavetofile.
        /// </summary>
        [DispId(316), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool SerializeToFile([MarshalAs(UnmanagedType.BStr)] string szURL);
        /// <summary>
        /// -552 is the standard ActiveX about-box dispatch ID. Unlike the other action methods it
        /// returns nothing.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
        /// <summary>
        /// In every set_ method the new value comes after the index arguments. This matches a
        /// dispatch property put, where the assigned value is the last argument.
        /// </summary>
        [DispId(0x88), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_RandomSubsetsToGraph(short index, short p1);
        /// <summary>
        /// 0x89 is 137. The getter and setter below share this DispId just as the 0x88 pair does.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x89)]
        short get_RandomPointsToGraph(short index);
        [DispId(0x89), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_RandomPointsToGraph(short index, short p1);
        /// <summary>
        /// 0x8a is 138.
        /// </summary>
        [DispId(0x8a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_AutoStatSubsets(short index);
        [DispId(0x8a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_AutoStatSubsets(short index, short p1);
        /// <summary>
        /// The BSTR returned by the control is converted to a managed string, and the marshaller
        /// releases the native copy.
        /// </summary>
        [DispId(0x8b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_SubsetLabels(short index);
        /// <summary>
        /// 0x8b is 139. Subset labels are indexed by short, which limits them to indices up to
        /// 32767.
        /// </summary>
        [DispId(0x8b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_SubsetLabels(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// DispId 140 (0x8c) follows 0x8b, but the index here is an int, so point labels accept
        /// indices beyond 32767 while subset labels do not.
        /// </summary>
        [DispId(140), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_PointLabels(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(140)]
        void set_PointLabels(int index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// ComAliasName only records that the uint is an OLE_COLOR in metadata; marshalling still
        /// passes a plain 32-bit unsigned value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x8d)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_SubsetColors(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x8d)]
        void set_SubsetColors(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// 0x8e is 142. The next two pairs follow at 0x8f (143) and 0x90 (144).
        /// </summary>
        [DispId(0x8e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_AltFrequencies(short index);
        [DispId(0x8e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_AltFrequencies(short index, short p1);
        [DispId(0x8f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_SubsetPointTypes(short index);
        [DispId(0x8f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_SubsetPointTypes(short index, short p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x90)]
        short get_SubsetLineTypes(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x90), SpecialName]
        void set_SubsetLineTypes(short index, short p1);
        /// <summary>
        /// The annotation group starts at 0x9a (154). The X and Y positions are doubles, and the
        /// text and type for each annotation live in separate indexed properties that must use the
        /// same index.
        /// </summary>
        [DispId(0x9a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_GraphAnnotationX(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9a)]
        void set_GraphAnnotationX(short index, double p1);
        /// <summary>
        /// 0x9b is 155. The same annotation index must be used here as for the X position to
        /// describe one annotation.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9b)]
        double get_GraphAnnotationY(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9b)]
        void set_GraphAnnotationY(short index, double p1);
        /// <summary>
        /// 0x9c is 156.
        /// </summary>
        [DispId(0x9c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_GraphAnnotationText(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9c)]
        void set_GraphAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// 0x9d is 157, and the matching text property is 0x9e (158).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9d)]
        double get_XAxisAnnotation(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9d)]
        void set_XAxisAnnotation(short index, double p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9e)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_XAxisAnnotationText(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9e)]
        void set_XAxisAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// 0x9f is 159.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9f)]
        double get_YAxisAnnotation(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x9f)]
        void set_YAxisAnnotation(short index, double p1);
        /// <summary>
        /// 160 is 0xa0, so this follows 0x9f even though it is written in decimal.
        /// </summary>
        [DispId(160), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_YAxisAnnotationText(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(160)]
        void set_YAxisAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// The horizontal line group runs over 0xa5..0xa8 (165..168): value, text, type and color
        /// are separate properties addressed by one shared index.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xa5)]
        double get_HorzLineAnnotation(short index);
        [DispId(0xa5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_HorzLineAnnotation(short index, double p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xa6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_HorzLineAnnotationText(short index);
        [DispId(0xa6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_HorzLineAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(0xa7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_HorzLineAnnotationType(short index);
        [DispId(0xa7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_HorzLineAnnotationType(short index, short p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xa8)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_HorzLineAnnotationColor(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa8), SpecialName]
        void set_HorzLineAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// The vertical line group mirrors the horizontal one at 0xa9..0xac (169..172). Decimal 170
        /// below is 0xaa.
        /// </summary>
        [DispId(0xa9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_VertLineAnnotation(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xa9)]
        void set_VertLineAnnotation(short index, double p1);
        /// <summary>
        /// 170 is 0xaa.
        /// </summary>
        [DispId(170), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_VertLineAnnotationText(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(170)]
        void set_VertLineAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(0xab), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_VertLineAnnotationType(short index);
        [DispId(0xab), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_VertLineAnnotationType(short index, short p1);
        [DispId(0xac), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_VertLineAnnotationColor(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xac)]
        void set_VertLineAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// The annotation color properties sit apart from their value properties, at 0xb6..0xb8
        /// (182..184).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xb6)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_GraphAnnotationColor(short index);
        [DispId(0xb6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_GraphAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xb7)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_XAxisAnnotationColor(short index);
        [DispId(0xb7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_XAxisAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xb8)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_YAxisAnnotationColor(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb8), SpecialName]
        void set_YAxisAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// 0xbb is 187.
        /// </summary>
        [DispId(0xbb), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_GraphAnnotationType(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xbb)]
        void set_GraphAnnotationType(short index, short p1);
        [DispId(0xbc), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_SubsetsToLegend(short index);
        [DispId(0xbc), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_SubsetsToLegend(short index, short p1);
        /// <summary>
        /// The legend annotation group runs over 0xbd..0xbf (189..191). Decimal 190 below is 0xbe.
        /// </summary>
        [DispId(0xbd), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_LegendAnnotationType(short index);
        [DispId(0xbd), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_LegendAnnotationType(short index, short p1);
        /// <summary>
        /// 190 is 0xbe.
        /// </summary>
        [DispId(190), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LegendAnnotationText(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(190)]
        void set_LegendAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [DispId(0xbf), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_LegendAnnotationColor(short index);
        [DispId(0xbf), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_LegendAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// This is a two-dimensional indexed property: subset index first, then point index, with
        /// the color last on the setter. For example, set_PointColors(1, 4, c) writes the color of
        /// point 4 in subset 1.
        /// </summary>
        [DispId(0xcb), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_PointColors(short subsetindex, short pointindex);
        [DispId(0xcb), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_PointColors(short subsetindex, short pointindex, [ComAliasName("stdole.OLE_COLOR")] uint p2);
        /// <summary>
        /// 0xcc..0xd0 (204..208) cover the multi-axes settings and the axis assignment for
        /// annotations.
        /// </summary>
        [DispId(0xcc), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_MultiAxesSubsets(short index);
        [DispId(0xcc), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_MultiAxesSubsets(short index, short p1);
        [DispId(0xcd), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_GraphAnnotationAxis(short index);
        [DispId(0xcd), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_GraphAnnotationAxis(short index, short p1);
        [DispId(0xce), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_HorzLineAnnotationAxis(short index);
        [DispId(0xce), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_HorzLineAnnotationAxis(short index, short p1);
        /// <summary>
        /// The proportion travels as a 4-byte float, unlike the double positions used by the
        /// annotations.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xcf)]
        float get_MultiAxesProportions(short index);
        [DispId(0xcf), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_MultiAxesProportions(short index, float p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xd0)]
        short get_LegendAnnotationAxis(short index);
        [DispId(0xd0), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_LegendAnnotationAxis(short index, short p1);
        /// <summary>
        /// 0xd7 is 215 and 0xd8 is 216.
        /// </summary>
        [DispId(0xd7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_MultiSubTitles(short index);
        [DispId(0xd7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_MultiSubTitles(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xd8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_MultiBottomTitles(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd8), SpecialName]
        void set_MultiBottomTitles(short index, [MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// YDataII takes int indices while XDataII below takes short ones. A point index of 40000
        /// fits here, but written as an unchecked (short)40000 for XDataII it wraps to -25536.
        /// </summary>
        [DispId(0xed), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_YDataII(int subsetindex, int pointindex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xed), SpecialName]
        void set_YDataII(int subsetindex, int pointindex, double p2);
        /// <summary>
        /// 0xf4 is 244.
        /// </summary>
        [DispId(0xf4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_OverlapMultiAxes(short index);
        [DispId(0xf4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_OverlapMultiAxes(short index, short p1);
        /// <summary>
        /// 0xf9 is 249. Shades use the same OLE_COLOR uint type as the other color properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0xf9)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_SubsetShades(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xf9), SpecialName]
        void set_SubsetShades(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);
        /// <summary>
        /// Coefficients are addressed by subset and then coefficient position, both short, and the
        /// double value comes last on the setter.
        /// </summary>
        [DispId(0x11b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_BestFitCoeffs(short sindex, short pindex);
        [DispId(0x11b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_BestFitCoeffs(short sindex, short pindex, double p2);
        /// <summary>
        /// 0x11c is 284. The neighbouring coefficient and hot-spot properties take 0x11b (283) and
        /// 0x11d (285).
        /// </summary>
        [DispId(0x11c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        short get_SubsetDegree(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11c), SpecialName]
        void set_SubsetDegree(short index, short p1);
        /// <summary>
        /// 0x11d is 285.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName, DispId(0x11d)]
        short get_GraphAnnotationHotSpot(short index);
        [DispId(0x11d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_GraphAnnotationHotSpot(short index, short p1);
        /// <summary>
        /// XData (0x12b, 299) and XDataII (300) are separate members with different value types.
        /// XData carries a float, so a value such as 16777217 arrives as 16777216, whereas XDataII
        /// keeps the full double.
        /// </summary>
        [DispId(0x12b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        float get_XData(short subsetindex, short pointindex);
        [DispId(0x12b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        void set_XData(short subsetindex, short pointindex, float p2);
        [DispId(300), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), SpecialName]
        double get_XDataII(short subsetindex, short pointindex);
        /// <summary>
        /// The setter shares DispId 300 with its getter. Its short indices limit it to 32767 in
        /// each dimension, and the double value comes last.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(300), SpecialName]
        void set_XDataII(short subsetindex, short pointindex, double p2);
    }
}
