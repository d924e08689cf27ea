/*
 * Declares the managed view of a COM dialog component: two enums of numeric constants and one
 * imported dispatch interface with no managed implementation. A caller gets the COM object from
 * elsewhere and casts it to ICommonDialog11. That cast runs QueryInterface for the interface GUID.
 * The parameterless Show methods take no arguments and return nothing, so every input and result
 * passes through the properties. A caller sets the properties before calling a Show method and
 * reads them afterwards. The enums only supply named numbers: PrinterConstants values go into the
 * int Flags property, and PrinterOrientationConstants is the type of Orientation.
 */
namespace MSComDlg
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    #pragma warning disable 1591

    /// <summary>
    /// Every nonzero member is a distinct power of two, so members combine with bitwise OR. For
    /// example, cdlPDCollate (16) | cdlPDNoSelection (4) gives 20. The enum has no [Flags]
    /// attribute, so ToString on a combined value such as 20 prints the number, not the member
    /// names. Flags is declared as int, so a combination must be cast:
    /// (int)(PrinterConstants.cdlPDCollate | PrinterConstants.cdlPDNoSelection). The Guid attribute
    /// is type-library metadata and does not change any value.
    /// </summary>
    [System.Runtime.InteropServices.Guid("05428B50-E613-11CD-A2D5-08002B336F60")]
    public enum PrinterConstants
    {
        /// <summary>
        /// This value is zero, so it sets no bit. Enum.HasFlag(cdlPDAllPages) returns true for
        /// every value. To detect it, check that the relevant bits are clear with a mask, rather
        /// than using HasFlag.
        /// </summary>
        cdlPDAllPages = 0,
        cdlPDCollate = 16,
        /// <summary>
        /// 524288 is 2^19 and 1048576 (cdlPDHidePrintToFile) is 2^20, the highest bit used here.
        /// Even with every member ORed together, the total stays well inside the positive int range
        /// that Flags carries.
        /// </summary>
        cdlPDDisablePrintToFile = 524288,
        cdlPDHidePrintToFile = 1048576,
        cdlPDNoPageNums = 8,
        cdlPDNoSelection = 4,
        cdlPDNoWarning = 128,
        cdlPDPageNums = 2,
        cdlPDPrintSetup = 64,
        cdlPDPrintToFile = 32,
        /// <summary>
        /// cdlPDReturnDC (256) and cdlPDReturnIC (512) are separate bits, so setting both yields
        /// 768 rather than one overriding the other.
        /// </summary>
        cdlPDReturnDC = 256,
        cdlPDReturnDefault = 1024,
        cdlPDReturnIC = 512,
        cdlPDSelection = 1,
        cdlPDHelpButton = 2048,
        /// <summary>
        /// 262144 is 2^18. It sits between cdlPDHelpButton (2048) and cdlPDDisablePrintToFile
        /// (524288) and does not overlap any other member.
        /// </summary>
        cdlPDUseDevModeCopies = 262144,
    }

    /// <summary>
    /// Members start at 1, so default(PrinterOrientationConstants) is 0, which matches no named
    /// member. A field of this type left uninitialised holds that unnamed 0 until it is assigned.
    /// </summary>
    [System.Runtime.InteropServices.Guid("DE7CF09C-0E9A-11D1-8B7A-0000F8754DA1")]
    public enum PrinterOrientationConstants
    {
        cdlPortrait = 1,
        cdlLandscape = 2,
    }

    /// <summary>
    /// ComImport with this Guid makes the runtime treat the interface as a COM interface identified
    /// by that IID; the methods have no managed bodies. Casting an object that does not answer
    /// QueryInterface for the IID throws InvalidCastException. No InterfaceType attribute is given,
    /// so the interface defaults to dual and early-bound calls use vtable slots in declaration
    /// order. Each property accessor takes one slot, getter before setter, so reordering, inserting
    /// or removing members shifts every later slot. DefaultMember names _Action, the member
    /// declared with DispId 0.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()] 
    [System.Runtime.InteropServices.Guid("7FF19DC0-D9B3-11CF-8E74-00A0C90F26F8")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Reflection.DefaultMemberAttribute("_Action")]
    public interface ICommonDialog11
    {
        /// <summary>
        /// DispId 0 is the IDispatch value member, so a late-bound invoke with no member name
        /// reaches this property. Its getter and setter are the first two slots after the inherited
        /// IDispatch methods.
        /// </summary>
        [System.Runtime.InteropServices.DispId(0)]
        short _Action
        {
            // InternalCall marks the accessor as provided by the runtime, which forwards the call
            // to the COM object. The accessor has no managed body.
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
            [System.Runtime.InteropServices.DispId(0)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// BStr marshaling copies the value into a BSTR for each set call and frees it afterwards.
        /// On get, the marshaler turns the returned BSTR into a managed string and frees the native
        /// copy. A null string crosses as a null BSTR pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        string FileName
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            // In() makes the value travel only toward the COM object. Any change the callee makes
            // to its copy is not copied back.
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(2)]
        string DialogTitle
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(3)]
        string Filter
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(4)]
        string DefaultExt
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(5)]
        string InitDir
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// ComAliasName only records the type-library alias. The value crosses as the same 32
        /// unsigned bits that the caller stores, with no conversion.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")]
        uint Color
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            [return : System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [param : System.Runtime.InteropServices.In()] [param : System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] set;
        }

        /// <summary>
        /// This property is an int, not PrinterConstants, so enum combinations need an explicit
        /// cast in both directions. Bits with no named member are passed through unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)]
        int Flags
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(8)]
        string FontName
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(8)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// In a COM interface a bool marshals by default as a two-byte VARIANT_BOOL, where true is
        /// -1 and false is 0. The marshaler converts to and from the managed bool in each call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(9)]
        bool FontBold
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(9)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(10)]
        bool FontItalic
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(10)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(11)]
        bool FontStrikeThru
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(11)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(11)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(12)]
        bool FontUnderLine
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(12)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(12)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// The short page properties hold -32768 to 32767. An unchecked cast from an int over that
        /// range wraps, for example (short)40000 becomes -25536. Validate before casting when a
        /// value comes from a wider type.
        /// </summary>
        [System.Runtime.InteropServices.DispId(13)]
        short FromPage
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(13)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(13)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(14)]
        short ToPage
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(14)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(14)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(15)]
        short Min
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(15)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(15)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(16)]
        short Max
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(16)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(16)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// Same 16-bit range rule as the page properties: a copy count computed as an int must fit
        /// in a short before the cast.
        /// </summary>
        [System.Runtime.InteropServices.DispId(17)]
        short Copies
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(17)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(17)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// The attribute order differs from the other accessors, but attribute order has no effect.
        /// The getter and setter still take the next two slots in declaration order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(18)]
        bool CancelError
        {
            [System.Runtime.InteropServices.DispId(18)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(18)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(19)]
        string HelpFile
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(19)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(19)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(20)]
        short HelpCommand
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(20)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(20)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(21)]
        string HelpKey
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(21)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(21)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(22)]
        bool PrinterDefault
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(22)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(22)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(23)]
        short FilterIndex
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(23)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(23)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(24)]
        int HelpContext
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(24)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(24)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// FontSize is a 32-bit float. Sizes with binary fractions such as 10.5 are stored exactly,
        /// while a value like 10.1 is rounded to the nearest float.
        /// </summary>
        [System.Runtime.InteropServices.DispId(25)]
        float FontSize
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(25)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(25)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        [System.Runtime.InteropServices.DispId(26)]
        short Action
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(26)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(26)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// Another short, so the same 16-bit limit applies to any size assigned here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(27)]
        short MaxFileSize
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(27)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(27)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// FNonBrowsable hides the accessor from property browsers but does not block calls. The
        /// getter and setter remain ordinary vtable slots and dispatch members.
        /// </summary>
        [System.Runtime.InteropServices.DispId(28)]
        int hDC
        {
            [System.Runtime.InteropServices.DispId(28)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(28)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [param : System.Runtime.InteropServices.In()] set;
        }

        /// <summary>
        /// Like hDC, both accessors are non-browsable and still callable. The string follows the
        /// same BSTR marshaling as FileName.
        /// </summary>
        [System.Runtime.InteropServices.DispId(29)]
        string FileTitle
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [System.Runtime.InteropServices.DispId(29)]
            [return : MarshalAs(UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(29)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [param : System.Runtime.InteropServices.In()]
            [param : MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The Show methods each take one vtable slot after the property accessors that precede
        /// them. Their DispIds run 30 through 35, and callers configure the object through
        /// properties before invoking them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(30)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ShowOpen();

        [System.Runtime.InteropServices.DispId(31)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ShowSave();

        [System.Runtime.InteropServices.DispId(32)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ShowColor();

        [System.Runtime.InteropServices.DispId(33)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ShowFont();

        [System.Runtime.InteropServices.DispId(34)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ShowPrinter();

        [System.Runtime.InteropServices.DispId(35)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ShowHelp();

        /// <summary>
        /// -552 is the standard OLE dispatch ID for an about box. FHidden keeps the method out of
        /// browsers, but its slot still sits between ShowHelp and the Orientation accessors.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispId(-552)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void AboutBox();

        /// <summary>
        /// Orientation is declared after the methods, so its accessors occupy the last two vtable
        /// slots. Moving it earlier would shift the slots of every Show method and AboutBox. The
        /// enum crosses the boundary as its underlying 32-bit int, so any int value, named or not,
        /// is passed unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(36)]
        PrinterOrientationConstants Orientation
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(36)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(36)]
            [param : System.Runtime.InteropServices.In()] set;
        }
    }
}
