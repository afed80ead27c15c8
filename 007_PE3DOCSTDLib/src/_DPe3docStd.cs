/*
 * Declares a COM dispatch interface so .NET code can drive an external COM object through an
 * IDispatch-based runtime callable wrapper; the runtime supplies every body. Calls fall into three
 * groups. Action methods take sizes, positions, file names or enum codes and return a bool or an
 * int. Paired get_/set_ accessors read and write indexed values addressed by one index or by two
 * (subset and point, or row and column). Stream and hot-spot methods hand back VARIANT-wrapped
 * objects or fill ref/out arguments. No state lives on the managed side, so every call is a round
 * trip into the COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PE3DOCSTDLib
{
    /// <summary>
    /// ComImport means there is no managed implementation; an instance is only obtained by casting
    /// a COM object to this type, which makes the runtime QueryInterface for the Guid shown, so a
    /// wrong Guid makes that cast throw InvalidCastException. InterfaceType(2) is
    /// ComInterfaceType.InterfaceIsIDispatch: each call goes through IDispatch::Invoke keyed by the
    /// DispId of the member, so the order of declarations here does not matter, but changing any
    /// DispId redirects the call to a different member of the COM object.
    /// </summary>
    [ComImport, Guid("4A506A3A-6DC1-4141-B18F-EB2C094997E9"), InterfaceType(2), TypeLibType((short)4112)]
    public interface _DPe3docStd
    {
        /// <summary>
        /// MethodImpl InternalCall with MethodCodeType.Runtime tells the runtime that it provides
        /// the body, as every member in this interface does; the call is forwarded under DispId 69
        /// with no arguments, and the bool the object returns is handed back unchanged.
        /// </summary>
        [DispId(69), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEreinitialize();

        /// <summary>
        /// Both aspect values are short, so they must lie between -32768 and 32767; an int passed
        /// with an unchecked cast wraps, for example (short)40000 becomes -25536, and the object
        /// receives that negative value.
        /// </summary>
        [DispId(70), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEresetimage(short nXAspect, short nYAspect);

        /// <summary>
        /// Takes no arguments; the call is dispatched by DispId 71 alone, so a name mismatch with
        /// the COM side does not matter but the number must stay as declared.
        /// </summary>
        [DispId(71), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEInvalidate();

        /// <summary>
        /// Dispatched under DispId 72 with no arguments; the bool comes straight from the object.
        /// </summary>
        [DispId(72), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEreinitializecustoms();

        /// <summary>
        /// Pixel dimensions are short, which caps a requested bitmap at 32767 in each direction;
        /// larger sizes cannot be expressed through this signature.
        /// </summary>
        [DispId(73), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEcopybitmaptoclipboard(short nXPixels, short nYPixels);

        /// <summary>
        /// The file name is marshaled as a COM BSTR (a length-prefixed UTF-16 string); the two
        /// pixel sizes have the same short range limit as the clipboard variant.
        /// </summary>
        [DispId(74), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEcopybitmaptofile(short nXPixels, short nYPixels, [MarshalAs(UnmanagedType.BStr)] string szFilename);

        /// <summary>
        /// Width and height are short, with the same 32767 ceiling as the bitmap methods.
        /// </summary>
        [DispId(75), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEcopymetatoclipboard(short nWidth, short nHeight);

        /// <summary>
        /// Same short size arguments as the metafile clipboard call, plus a file name passed as a
        /// BSTR.
        /// </summary>
        [DispId(76), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEcopymetatofile(short nWidth, short nHeight, [MarshalAs(UnmanagedType.BStr)] string szFilename);

        /// <summary>
        /// Takes no arguments and returns the object's bool; nothing on the managed side records
        /// that the call happened.
        /// </summary>
        [DispId(77), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchcolordialog();

        /// <summary>
        /// The enum argument travels as its underlying integer value, so only values the COM object
        /// recognises are meaningful; the managed enum type itself does not restrict the numbers
        /// that can be cast into it.
        /// </summary>
        [DispId(78), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchcustomizeEx(ePElaunchIDs nTabToShow);

        /// <summary>
        /// Dispatched under DispId 79 with no arguments.
        /// </summary>
        [DispId(79), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchexport();

        /// <summary>
        /// Dispatched under DispId 80 with no arguments.
        /// </summary>
        [DispId(80), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchfontdialog();

        /// <summary>
        /// Dispatched under DispId 81 with no arguments.
        /// </summary>
        [DispId(81), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchmaximize();

        /// <summary>
        /// The position is given as two short values, so each coordinate must lie between -32768
        /// and 32767.
        /// </summary>
        [DispId(82), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchpopupmenu(short nXPos, short nYPos);

        /// <summary>
        /// bFullPage is declared as int, not bool, so callers pass an integer; the size pair is
        /// short like the other image sizes.
        /// </summary>
        [DispId(83), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchprintdialog(int bFullPage, short nWidth, short nHeight);

        /// <summary>
        /// bToFile is an int like bFullPage above, and the file name is passed as a BSTR.
        /// </summary>
        [DispId(84), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PElaunchtextexport(int bToFile, [MarshalAs(UnmanagedType.BStr)] string szFilename);

        /// <summary>
        /// SpecialName together with the get_ prefix and a DispId shared with set_YData makes this
        /// pair one indexed property. C# cannot declare named parameterized properties, so the
        /// accessors appear as plain methods. The getter is dispatched as a property-get with the
        /// two indexes, and the result is single-precision float.
        /// </summary>
        [DispId(86), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        float get_YData(int subsetindex, int pointindex);
        /// <summary>
        /// The setter is dispatched as a property-put under the same DispId, with the value last
        /// after the indexes. Because the value is float, a double must be narrowed first; for
        /// example 123456789.0 becomes 123456792f, since floats near that size are spaced 8 apart.
        /// </summary>
        [DispId(86), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        void set_YData(int subsetindex, int pointindex, float p2);

        /// <summary>
        /// Indexed by a single short, unlike the data accessors above, which take two int indexes;
        /// the label comes back as a BSTR converted to a managed string.
        /// </summary>
        [DispId(87), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_SubsetLabels(short index);
        /// <summary>
        /// The new label is the last argument, after the index, following the same property-put
        /// layout as the other setters.
        /// </summary>
        [DispId(87), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetLabels(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// ComAliasName marks the uint as an OLE_COLOR, laid out as 0x00BBGGRR with red in the low
        /// byte. For example pure red (255, 0, 0) is 0x000000FF and pure blue is 0x00FF0000.
        /// System.Drawing.ColorTranslator.ToOle produces this layout as an int, which callers cast
        /// to uint.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(88), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_SubsetColors(short index);
        /// <summary>
        /// Takes the color in the same OLE_COLOR layout as the getter, as the last argument after
        /// the short index.
        /// </summary>
        [DispId(88), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetColors(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// Returns the enum as the object stores it; an integer with no named member still converts
        /// to ePointType without error.
        /// </summary>
        [DispId(89), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        ePointType get_SubsetPointTypes(short index);
        /// <summary>
        /// The enum value is passed as its underlying integer after the short subset index.
        /// </summary>
        [DispId(89), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetPointTypes(short index, ePointType p1);

        /// <summary>
        /// Read accessor for a per-index eLineType value under DispId 90.
        /// </summary>
        [DispId(90), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        eLineType get_SubsetLineTypes(short index);
        /// <summary>
        /// Write accessor paired with the getter by the shared DispId 90; the enum value comes
        /// last.
        /// </summary>
        [DispId(90), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetLineTypes(short index, eLineType p1);

        /// <summary>
        /// Addressed by two int indexes, so it is not limited to 32767 like the short-indexed label
        /// accessors.
        /// </summary>
        [DispId(91), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_DataPointLabels(int subsetindex, int pointindex);
        /// <summary>
        /// The string value follows both int indexes and is marshaled as a BSTR.
        /// </summary>
        [DispId(91), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_DataPointLabels(int subsetindex, int pointindex, [MarshalAs(UnmanagedType.BStr)] string p2);

        /// <summary>
        /// Single-precision like YData, so values read here carry float rounding.
        /// </summary>
        [DispId(92), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        float get_ZData(int subsetindex, int pointindex);
        /// <summary>
        /// Narrowing to float applies here just as for set_YData.
        /// </summary>
        [DispId(92), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        void set_ZData(int subsetindex, int pointindex, float p2);

        /// <summary>
        /// Returns a double, so annotation positions keep full double precision, unlike the float
        /// data accessors.
        /// </summary>
        [DispId(96), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_GraphAnnotationX(short index);
        /// <summary>
        /// The double value comes after the short index.
        /// </summary>
        [DispId(96), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_GraphAnnotationX(short index, double p1);

        /// <summary>
        /// Double-precision getter dispatched under DispId 97 with a short index.
        /// </summary>
        [DispId(97), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_GraphAnnotationY(short index);
        /// <summary>
        /// Setter paired with the getter by the shared DispId 97.
        /// </summary>
        [DispId(97), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_GraphAnnotationY(short index, double p1);

        /// <summary>
        /// The text comes back as a BSTR.
        /// </summary>
        [DispId(98), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_GraphAnnotationText(short index);
        /// <summary>
        /// The text is passed as a BSTR after the short index.
        /// </summary>
        [DispId(98), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        void set_GraphAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// Double-valued accessor indexed by short, dispatched under DispId 100.
        /// </summary>
        [DispId(100), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_HorzLineAnnotation(short index);
        /// <summary>
        /// Setter paired by the shared DispId 100; the double value comes last.
        /// </summary>
        [DispId(100), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_HorzLineAnnotation(short index, double p1);

        /// <summary>
        /// String getter indexed by short under DispId 101.
        /// </summary>
        [DispId(101), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_HorzLineAnnotationText(short index);
        /// <summary>
        /// String setter under DispId 101.
        /// </summary>
        [DispId(101), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        void set_HorzLineAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// Returns an eLineAnnotationType; the same enum type also serves the vertical and Z-axis
        /// line accessors.
        /// </summary>
        [DispId(102), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        eLineAnnotationType get_HorzLineAnnotationType(short index);
        /// <summary>
        /// The enum value travels as its underlying integer.
        /// </summary>
        [DispId(102), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_HorzLineAnnotationType(short index, eLineAnnotationType p1);

        /// <summary>
        /// OLE_COLOR value in the 0x00BBGGRR layout described for the subset colors.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(103), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_HorzLineAnnotationColor(short index);
        /// <summary>
        /// Color setter taking the OLE_COLOR value after the short index.
        /// </summary>
        [DispId(103), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_HorzLineAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// Double-valued getter under DispId 104.
        /// </summary>
        [DispId(104), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_VertLineAnnotation(short index);
        /// <summary>
        /// Setter sharing DispId 104.
        /// </summary>
        [DispId(104), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_VertLineAnnotation(short index, double p1);

        /// <summary>
        /// String getter under DispId 105.
        /// </summary>
        [DispId(105), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_VertLineAnnotationText(short index);
        /// <summary>
        /// String setter under DispId 105.
        /// </summary>
        [DispId(105), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_VertLineAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// Uses the same eLineAnnotationType enum as the horizontal line accessors.
        /// </summary>
        [DispId(106), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        eLineAnnotationType get_VertLineAnnotationType(short index);
        /// <summary>
        /// Setter sharing DispId 106.
        /// </summary>
        [DispId(106), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_VertLineAnnotationType(short index, eLineAnnotationType p1);

        /// <summary>
        /// OLE_COLOR getter under DispId 107.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(107), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_VertLineAnnotationColor(short index);
        /// <summary>
        /// OLE_COLOR setter under DispId 107.
        /// </summary>
        [DispId(107), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_VertLineAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// OLE_COLOR getter under DispId 111, indexed by short.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(111), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_GraphAnnotationColor(short index);
        /// <summary>
        /// Setter sharing DispId 111.
        /// </summary>
        [DispId(111), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_GraphAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// Returns an eGraphAnnotationType value for the given short index.
        /// </summary>
        [DispId(113), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        eGraphAnnotationType get_GraphAnnotationType(short index);
        /// <summary>
        /// Setter sharing DispId 113.
        /// </summary>
        [DispId(113), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_GraphAnnotationType(short index, eGraphAnnotationType p1);

        /// <summary>
        /// Both the index and the stored value are short.
        /// </summary>
        [DispId(114), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        short get_SubsetsToLegend(short index);
        /// <summary>
        /// The short value is passed last, after the index.
        /// </summary>
        [DispId(114), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetsToLegend(short index, short p1);

        /// <summary>
        /// Returns an eLegendAnnotationType; the same enum type is reused by the TAType accessors
        /// further down.
        /// </summary>
        [DispId(115), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        eLegendAnnotationType get_LegendAnnotationType(short index);
        /// <summary>
        /// Setter sharing DispId 115.
        /// </summary>
        [DispId(115), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_LegendAnnotationType(short index, eLegendAnnotationType p1);

        /// <summary>
        /// String getter under DispId 116.
        /// </summary>
        [DispId(116), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LegendAnnotationText(short index);
        /// <summary>
        /// String setter under DispId 116.
        /// </summary>
        [DispId(116), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_LegendAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// OLE_COLOR getter under DispId 117.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(117), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_LegendAnnotationColor(short index);
        /// <summary>
        /// OLE_COLOR setter under DispId 117.
        /// </summary>
        [DispId(117), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_LegendAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// A per-point color, addressed by two int indexes rather than one short.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(118), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_PointColors(int subsetindex, int pointindex);
        /// <summary>
        /// The OLE_COLOR value comes last, after both int indexes.
        /// </summary>
        [DispId(118), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_PointColors(int subsetindex, int pointindex, [ComAliasName("stdole.OLE_COLOR")] uint p2);

        /// <summary>
        /// String getter indexed by short under DispId 121.
        /// </summary>
        [DispId(121), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_MultiSubTitles(short index);
        /// <summary>
        /// String setter under DispId 121.
        /// </summary>
        [DispId(121), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_MultiSubTitles(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// String getter indexed by short under DispId 122.
        /// </summary>
        [DispId(122), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_MultiBottomTitles(short index);
        /// <summary>
        /// String setter under DispId 122.
        /// </summary>
        [DispId(122), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_MultiBottomTitles(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// Has its own DispId, 135, separate from YData's 86, and returns a double, so no float
        /// rounding happens on this path.
        /// </summary>
        [DispId(135), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_YDataII(int subsetindex, int pointindex);
        /// <summary>
        /// Takes a double value, so callers holding doubles need no narrowing cast here.
        /// </summary>
        [DispId(135), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_YDataII(int subsetindex, int pointindex, double p2);

        /// <summary>
        /// Double-valued getter addressed by subset and point int indexes.
        /// </summary>
        [DispId(140), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_XDataII(int subsetindex, int pointindex);
        /// <summary>
        /// Setter sharing DispId 140; the double value comes last.
        /// </summary>
        [DispId(140), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_XDataII(int subsetindex, int pointindex, double p2);

        /// <summary>
        /// Double-valued getter indexed by short under DispId 190.
        /// </summary>
        [DispId(190), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_ZAxisLineAnnotation(short index);
        /// <summary>
        /// Setter sharing DispId 190.
        /// </summary>
        [DispId(190), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_ZAxisLineAnnotation(short index, double p1);

        /// <summary>
        /// String getter under DispId 191.
        /// </summary>
        [DispId(191), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ZAxisLineAnnotationText(short index);
        /// <summary>
        /// String setter under DispId 191.
        /// </summary>
        [DispId(191), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_ZAxisLineAnnotationText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// Uses the same eLineAnnotationType enum as the other line annotation accessors.
        /// </summary>
        [DispId(192), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        eLineAnnotationType get_ZAxisLineAnnotationType(short index);
        /// <summary>
        /// Setter sharing DispId 192.
        /// </summary>
        [DispId(192), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_ZAxisLineAnnotationType(short index, eLineAnnotationType p1);

        /// <summary>
        /// OLE_COLOR getter under DispId 193.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(193), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_ZAxisLineAnnotationColor(short index);
        /// <summary>
        /// OLE_COLOR setter under DispId 193.
        /// </summary>
        [DispId(193), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_ZAxisLineAnnotationColor(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// Returns a double, matching the X and Y annotation getters in precision.
        /// </summary>
        [DispId(194), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_GraphAnnotationZ(short index);
        /// <summary>
        /// Setter sharing DispId 194.
        /// </summary>
        [DispId(194), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_GraphAnnotationZ(short index, double p1);

        /// <summary>
        /// Double-precision getter under DispId 195, separate from the float ZData getter at DispId
        /// 92.
        /// </summary>
        [DispId(195), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        double get_ZDataII(int subsetindex, int pointindex);
        /// <summary>
        /// Setter sharing DispId 195.
        /// </summary>
        [DispId(195), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_ZDataII(int subsetindex, int pointindex, double p2);

        /// <summary>
        /// OLE_COLOR getter, indexed by short.
        /// </summary>
        [DispId(196), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_SubsetShades(short index);
        /// <summary>
        /// OLE_COLOR setter under DispId 196.
        /// </summary>
        [DispId(196), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetShades(short index, [ComAliasName("stdole.OLE_COLOR")] uint p1);

        /// <summary>
        /// The getter returns bool, while its paired setter takes an int.
        /// </summary>
        [DispId(211), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        bool get_GraphAnnotationHotSpot(short index);
        /// <summary>
        /// Callers pass an integer here, not a bool, even though reading the same property yields a
        /// bool.
        /// </summary>
        [DispId(211), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_GraphAnnotationHotSpot(short index, int p1);

        /// <summary>
        /// The string argument is passed as a BSTR; the call returns the object's bool.
        /// </summary>
        [DispId(215), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool LoadFromURL([MarshalAs(UnmanagedType.BStr)] string szURL);

        /// <summary>
        /// One BSTR argument, dispatched under DispId 216.
        /// </summary>
        [DispId(216), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEloadfromfile([MarshalAs(UnmanagedType.BStr)] string szURL);

        /// <summary>
        /// One BSTR argument, dispatched under DispId 217.
        /// </summary>
        [DispId(217), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEsavetofile([MarshalAs(UnmanagedType.BStr)] string szURL);

        /// <summary>
        /// One BSTR argument, dispatched under DispId 224.
        /// </summary>
        [DispId(224), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool SerializeToFile([MarshalAs(UnmanagedType.BStr)] string szURL);

        /// <summary>
        /// Takes a single int index, unlike DataPointLabels, which needs both a subset and a point
        /// index.
        /// </summary>
        [DispId(225), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_PointLabels(int index);
        /// <summary>
        /// The string value comes after the single int index.
        /// </summary>
        [DispId(225), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_PointLabels(int index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// UnmanagedType.Struct on an object return means a VARIANT; the runtime converts it to
        /// whatever managed type matches its variant type, so callers check the runtime type before
        /// casting. Width and height are short.
        /// </summary>
        [DispId(226), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.Struct)]
        object PNGToStream(short nWidth, short nHeight);

        /// <summary>
        /// Returns a VARIANT converted to a managed object, like PNGToStream; it takes no
        /// arguments.
        /// </summary>
        [DispId(227), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SerializeToStream();

        /// <summary>
        /// VARIANT return with no arguments, dispatched under DispId 228.
        /// </summary>
        [DispId(228), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SaveToStream();

        /// <summary>
        /// VARIANT return taking short width and height, with the same handling as PNGToStream.
        /// </summary>
        [DispId(229), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.Struct)]
        object JPEGToStream(short nWidth, short nHeight);

        /// <summary>
        /// Per-point type addressed by two int indexes, unlike the short-indexed SubsetPointTypes.
        /// </summary>
        [DispId(316), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        ePointType get_PointTypes(int subsetindex, int pointindex);
        /// <summary>
        /// The enum value comes last, after both int indexes.
        /// </summary>
        [DispId(316), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_PointTypes(int subsetindex, int pointindex, ePointType p2);

        /// <summary>
        /// Both the index and the value are short.
        /// </summary>
        [DispId(317), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        short get_SubsetForPointTypes(short index);
        /// <summary>
        /// Setter sharing DispId 317.
        /// </summary>
        [DispId(317), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetForPointTypes(short index, short p1);

        /// <summary>
        /// Both the index and the value are short.
        /// </summary>
        [DispId(318), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        short get_SubsetForPointColors(short index);
        /// <summary>
        /// Setter sharing DispId 318.
        /// </summary>
        [DispId(318), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetForPointColors(short index, short p1);

        /// <summary>
        /// Addressed by a row and a column, each short, and typed with eLegendAnnotationType.
        /// </summary>
        [DispId(319), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        eLegendAnnotationType get_TAType(short rowindex, short columnindex);
        /// <summary>
        /// The enum value follows the row and column indexes.
        /// </summary>
        [DispId(319), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_TAType(short rowindex, short columnindex, eLegendAnnotationType p2);

        /// <summary>
        /// Returns bool, while the paired setter takes an int.
        /// </summary>
        [DispId(320), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        bool get_TAHotSpot(short rowindex, short columnindex);
        /// <summary>
        /// Callers pass an integer value after the row and column.
        /// </summary>
        [DispId(320), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_TAHotSpot(short rowindex, short columnindex, int p2);

        /// <summary>
        /// Indexed by column only, with a short width.
        /// </summary>
        [DispId(321), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        short get_TAColumnWidth(short columnindex);
        /// <summary>
        /// Setter sharing DispId 321.
        /// </summary>
        [DispId(321), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_TAColumnWidth(short columnindex, short p1);

        /// <summary>
        /// Returns an eTAJustification for a row and column cell.
        /// </summary>
        [DispId(322), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        eTAJustification get_TAJustification(short rowindex, short columnindex);
        /// <summary>
        /// Setter sharing DispId 322.
        /// </summary>
        [DispId(322), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_TAJustification(short rowindex, short columnindex, eTAJustification p2);

        /// <summary>
        /// Returns an ePlottingMethods value for a short index.
        /// </summary>
        [DispId(323), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        ePlottingMethods get_PlottingMethods(short index);
        /// <summary>
        /// Setter sharing DispId 323.
        /// </summary>
        [DispId(323), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_PlottingMethods(short index, ePlottingMethods p1);

        /// <summary>
        /// Cell text addressed by row and column, returned as a BSTR.
        /// </summary>
        [DispId(324), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_TAText(short rowindex, short columnindex);
        /// <summary>
        /// The text is the third argument, after row and column.
        /// </summary>
        [DispId(324), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_TAText(short rowindex, short columnindex, [MarshalAs(UnmanagedType.BStr)] string p2);

        /// <summary>
        /// Returns a BSTR for a row and column cell.
        /// </summary>
        [DispId(325), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_TAFonts(short rowindex, short columnindex);
        /// <summary>
        /// Setter sharing DispId 325.
        /// </summary>
        [DispId(325), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_TAFonts(short rowindex, short columnindex, [MarshalAs(UnmanagedType.BStr)] string p2);

        /// <summary>
        /// String getter indexed by short.
        /// </summary>
        [DispId(326), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ContourLabels(short index);
        /// <summary>
        /// String setter under DispId 326.
        /// </summary>
        [DispId(326), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_ContourLabels(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// OLE_COLOR value for a row and column cell.
        /// </summary>
        [return: ComAliasName("stdole.OLE_COLOR")]
        [DispId(327), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        uint get_TAColor(short rowindex, short columnindex);
        /// <summary>
        /// The color comes after both short indexes.
        /// </summary>
        [DispId(327), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_TAColor(short rowindex, short columnindex, [ComAliasName("stdole.OLE_COLOR")] uint p2);

        /// <summary>
        /// Addressed by a menu index and a submenu index, both short.
        /// </summary>
        [DispId(328), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        eCustomMenu get_CustomMenu(short menuindex, short submenuindex);
        /// <summary>
        /// Setter sharing DispId 328.
        /// </summary>
        [DispId(328), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_CustomMenu(short menuindex, short submenuindex, eCustomMenu p2);

        /// <summary>
        /// Addressed by menu and submenu, returning an eCustomMenuState.
        /// </summary>
        [DispId(329), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        eCustomMenuState get_CustomMenuState(short menuindex, short submenuindex);
        /// <summary>
        /// Setter sharing DispId 329.
        /// </summary>
        [DispId(329), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_CustomMenuState(short menuindex, short submenuindex, eCustomMenuState p2);

        /// <summary>
        /// Single short index, returning an eCustomMenuLocation.
        /// </summary>
        [DispId(330), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        eCustomMenuLocation get_CustomMenuLocation(short index);
        /// <summary>
        /// Setter sharing DispId 330.
        /// </summary>
        [DispId(330), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_CustomMenuLocation(short index, eCustomMenuLocation p1);

        /// <summary>
        /// String getter indexed by short.
        /// </summary>
        [DispId(331), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CustomMenuText(short index);
        /// <summary>
        /// String setter under DispId 331.
        /// </summary>
        [DispId(331), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), SpecialName, System.Runtime.InteropServices.PreserveSig]
        void set_CustomMenuText(short index, [MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// All three arguments are by reference, so C# requires each variable to be assigned before
        /// the call; the object writes its values back into them, which gives a short and two ints.
        /// </summary>
        [DispId(332), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        void GetHotSpotData(ref short pHotSpotType, ref int pExtra1, ref int pExtra2);

        /// <summary>
        /// Both coordinates come back through short ref variables, which must be initialised before
        /// the call.
        /// </summary>
        [DispId(333), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        void GetLastMouseMove(ref short pnX, ref short pnY);

        /// <summary>
        /// Takes a single short index and returns the object's bool.
        /// </summary>
        [DispId(334), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEdrawtable(short TableAnnotationIndex);

        /// <summary>
        /// Returns a plain int under DispId 335 and takes no arguments.
        /// </summary>
        [DispId(335), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        int PEgetmeta();

        /// <summary>
        /// Unlike PEresetimage, all four values are int, so extents beyond 32767 can be expressed.
        /// </summary>
        [DispId(336), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEresetimageEx(int nExtX, int nExtY, int nOrgX, int nOrgY);

        /// <summary>
        /// No arguments; dispatched under DispId 337.
        /// </summary>
        [DispId(337), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEreset();

        /// <summary>
        /// The window handle is declared as a 32-bit int.
        /// </summary>
        [DispId(338), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        int PEgethelpcontext(int hWnd);

        /// <summary>
        /// Short pixel sizes (up to 32767) plus a BSTR file name, like the bitmap and metafile file
        /// methods.
        /// </summary>
        [DispId(339), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEcopyjpegtofile(short nXPixels, short nYPixels, [MarshalAs(UnmanagedType.BStr)] string szFilename);

        /// <summary>
        /// Same argument layout as PEcopyjpegtofile.
        /// </summary>
        [DispId(340), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEcopypngtofile(short nXPixels, short nYPixels, [MarshalAs(UnmanagedType.BStr)] string szFilename);

        /// <summary>
        /// Short pixel sizes and no file name.
        /// </summary>
        [DispId(341), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEcopypngtoclipboard(short nXPixels, short nYPixels);

        /// <summary>
        /// Width and Height are int, while Orient is short.
        /// </summary>
        [DispId(342), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEprintgraph(int Width, int Height, short Orient);

        /// <summary>
        /// Coordinates are short.
        /// </summary>
        [DispId(343), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool PEgethotspot(short nX, short nY);

        /// <summary>
        /// The same string argument as LoadFromURL plus an extra int, under its own DispId, 352.
        /// </summary>
        [DispId(352), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        bool LoadFromURLex([MarshalAs(UnmanagedType.BStr)] string szURL, int lex);

        /// <summary>
        /// Indexed by int, returning bool.
        /// </summary>
        [DispId(363), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        bool get_SubsetObstacles(int nSubsetIndex);
        /// <summary>
        /// The setter takes an int value, like the other hot-spot style setters.
        /// </summary>
        [DispId(363), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_SubsetObstacles(int nSubsetIndex, int p1);
        
        /// <summary>
        /// Both the index and the value are int.
        /// </summary>
        [DispId(364), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        int get_GraphAnnotTextLocation(int nIndex);
        /// <summary>
        /// Setter sharing DispId 364.
        /// </summary>
        [DispId(364), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig, SpecialName]
        void set_GraphAnnotTextLocation(int nIndex, int p1);

        /// <summary>
        /// Each out argument is a VARIANT converted to a boxed managed object. out needs no prior
        /// assignment, unlike the ref arguments of GetHotSpotData, but callers must unbox or
        /// convert each value (for example with Convert.ToInt32) after checking its runtime type.
        /// </summary>
        [DispId(376), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        void GetHotSpotDataEx([MarshalAs(UnmanagedType.Struct)] out Object pnHotSpotType, [MarshalAs(UnmanagedType.Struct)] out Object pExtra1, [MarshalAs(UnmanagedType.Struct)] out Object pExtra2);

        /// <summary>
        /// Two VARIANT out arguments, handled the same way as in GetHotSpotDataEx.
        /// </summary>
        [DispId(377), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        void GetLastMouseMoveEx([MarshalAs(UnmanagedType.Struct)] out Object pnX, [MarshalAs(UnmanagedType.Struct)] out Object pnY);


        /// <summary>
        /// DispId -552 is the standard dispatch ID that ActiveX controls use for showing their
        /// About box.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), System.Runtime.InteropServices.PreserveSig]
        void AboutBox();
    }
}
