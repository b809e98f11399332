/*
 * Declares managed views of COM interfaces for a references collection, a report and its sections,
 * together with the event interfaces they raise and one delegate per event method. The methods
 * have no managed bodies: the runtime forwards each call to the COM object. Strings are marshaled
 * as BSTRs and object parameters as VARIANTs, and enumerators pass through a custom marshaler. The
 * event interfaces run the other way, called by the COM object, and the delegates copy their
 * parameter lists so handlers can be attached per event. GUIDs, DispIds and member order mirror
 * the COM definitions and must stay as they are.
 */
namespace Access
{
    
    
    /// <summary>
    /// The GUID must equal the COM interface ID, because casting a COM object to this interface
    /// asks the object for that ID; changing it makes the cast fail. Extending IEnumerable lets
    /// foreach run over the collection through GetEnumerator below.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Reflection.DefaultMemberAttribute("Item")]
    [System.Runtime.InteropServices.GuidAttribute("EB106213-9C89-11CF-A2B3-00A0C90542FF")]
    public interface _References : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// DispId 0 is the COM default member, matching the DefaultMember attribute, so late-bound
        /// indexing of the collection reaches Item. The key is marshaled as a VARIANT, so the
        /// caller's object is converted to the variant type its runtime type maps to; which keys
        /// are accepted is decided by the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Reference Item([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object var);
        
        /// <summary>
        /// DispId -4 is the standard COM id for a new enumerator. The COM object hands back an
        /// IEnumVARIANT, and the custom marshaler wraps it as a managed IEnumerator, which is what
        /// lets foreach work over this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f" +
            "11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Sends the GUID string as a BSTR along with two int numbers and returns the resulting
        /// Reference. Because the member is not marked PreserveSig, a failing result from the COM
        /// object surfaces as a managed exception rather than a return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Reference AddFromGuid([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Guid, [System.Runtime.InteropServices.In()] int Major, [System.Runtime.InteropServices.In()] int Minor);
        
        /// <summary>
        /// Same pattern as AddFromGuid, but identified by a path string passed as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Reference AddFromFile([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
        
        /// <summary>
        /// Takes the Reference object itself, passed as a COM interface pointer, rather than the
        /// VARIANT key that Item accepts.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Reference Reference);
    }
    
    /// <summary>
    /// Event source called by the COM object. Unlike the other event interfaces in this file it
    /// gives its methods DispIds, 0 and 1, and those ids are how the calls are matched, so they
    /// must not change.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4240)))]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Reflection.DefaultMemberAttribute("ItemAdded")]
    [System.Runtime.InteropServices.GuidAttribute("F163F201-ADA2-11CF-89A9-00A0C9054129")]
    public interface _References_Events
    {
        
        /// <summary>
        /// PreserveSig keeps the signature exactly as declared instead of treating it as an
        /// HRESULT-returning call, so the runtime does no result translation for these callbacks.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ItemAdded([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Reference Reference);
        
        /// <summary>
        /// Same calling convention as ItemAdded; only the DispId differs, so swapping the two ids
        /// would swap which callback runs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ItemRemoved([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Reference Reference);
    }
    
    /// <summary>
    /// These two delegates have the same parameter list as the two event methods above, so one
    /// handler can be attached per event. ComVisible false keeps them out of what COM sees of this
    /// assembly.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _References_Events_ItemAddedEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Reference Reference);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _References_Events_ItemRemovedEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] Reference Reference);
    
    /// <summary>
    /// These methods carry no DispIds, so the COM object reaches them by their position in the
    /// declaration. Adding, removing or reordering members shifts every later slot and sends
    /// callbacks to the wrong method.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(1)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [System.Runtime.InteropServices.GuidAttribute("BC9E4357-F037-11CD-8701-00AA003F0F07")]
    public interface _ReportEvents
    {
        
        /// <summary>
        /// Cancel is an out parameter, so every managed implementation must assign it before
        /// returning; the assigned value is handed back to the COM object. NoData follows the same
        /// pattern.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Open(out short Cancel);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Close();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Activate();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Deactivate();
        
        /// <summary>
        /// DataErr arrives by reference, so a handler can read the incoming value and overwrite it.
        /// Response is out and must be assigned on every path.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Error(ref short DataErr, out short Response);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void NoData(out short Cancel);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Page();
    }
    
    /// <summary>
    /// Report object as exposed by COM. Its drawing, measuring and lookup methods are forwarded
    /// unchanged, and foreach works through GetEnumerator as on _References.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4176)))]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("3E8B6B00-91FF-101B-AF4E-00AA003F0F07")]
    public interface _Report : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Coordinates and sizes are passed as float and color as a 32-bit int. The leading flags
        /// short is passed straight through, and its meaning is left to the COM object. Line, PSet
        /// and Scale use the same layout.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2118)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Circle([System.Runtime.InteropServices.In()] short flags, [System.Runtime.InteropServices.In()] float X, [System.Runtime.InteropServices.In()] float Y, [System.Runtime.InteropServices.In()] float radius, [System.Runtime.InteropServices.In()] int color, [System.Runtime.InteropServices.In()] float start, [System.Runtime.InteropServices.In()] float end, [System.Runtime.InteropServices.In()] float aspect);
        
        [System.Runtime.InteropServices.DispIdAttribute(2152)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Line([System.Runtime.InteropServices.In()] short flags, [System.Runtime.InteropServices.In()] float x1, [System.Runtime.InteropServices.In()] float y1, [System.Runtime.InteropServices.In()] float x2, [System.Runtime.InteropServices.In()] float y2, [System.Runtime.InteropServices.In()] int color);
        
        [System.Runtime.InteropServices.DispIdAttribute(2117)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PSet([System.Runtime.InteropServices.In()] short flags, [System.Runtime.InteropServices.In()] float X, [System.Runtime.InteropServices.In()] float Y, [System.Runtime.InteropServices.In()] int color);
        
        [System.Runtime.InteropServices.DispIdAttribute(2116)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Scale([System.Runtime.InteropServices.In()] short flags, [System.Runtime.InteropServices.In()] float x1, [System.Runtime.InteropServices.In()] float y1, [System.Runtime.InteropServices.In()] float x2, [System.Runtime.InteropServices.In()] float y2);
        
        /// <summary>
        /// Sends the string as a BSTR and returns the float the COM object measures for it;
        /// TextHeight below works the same way.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2114)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float TextWidth([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Expr);
        
        [System.Runtime.InteropServices.DispIdAttribute(2115)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        float TextHeight([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Expr);
        
        [System.Runtime.InteropServices.DispIdAttribute(2153)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Print([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Expr);
        
        /// <summary>
        /// SpecialName marks this as a property getter that C# cannot declare as a named property
        /// because it takes an argument, so callers invoke get_Section(index) as a method. The
        /// index travels as a VARIANT, so any value convertible to one can be passed.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(2088)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        _Section get_Section([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Another argument-taking getter, but its index is a plain int rather than a VARIANT, so
        /// only numeric positions can be passed.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispIdAttribute(2098)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        GroupLevel get_GroupLevel([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// Uses the same enumerator marshaling as _References. The TypeLibFunc attribute only
        /// describes how the member appears in the type library and does not change the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f" +
            "11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId -5 is a reserved COM id for evaluation. The expression goes in as a BSTR and the
        /// array is passed by reference; the result comes back as a VARIANT converted to a managed
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object _Evaluate([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string bstrExpr, [System.Runtime.InteropServices.In()] ref object[] ppsa);
    }
    
    /// <summary>
    /// Section events, bound by declaration order like _ReportEvents because they carry no DispIds.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(1)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [System.Runtime.InteropServices.GuidAttribute("BC9E4353-F037-11CD-8701-00AA003F0F07")]
    public interface _SectionEvents
    {
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Click();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DblClick(out short Cancel);
        
        /// <summary>
        /// Button, Shift and the coordinates all arrive by reference, so a handler sees the values
        /// the COM object sent, and any change it makes is passed back. MouseMove and MouseUp share
        /// this shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseDown(ref short Button, ref short Shift, ref float X, ref float Y);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseMove(ref short Button, ref short Shift, ref float X, ref float Y);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseUp(ref short Button, ref short Shift, ref float X, ref float Y);
    }
    
    /// <summary>
    /// Report-specific section events, also order-bound with no DispIds.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(1)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [System.Runtime.InteropServices.GuidAttribute("BC9E4361-F037-11CD-8701-00AA003F0F07")]
    public interface _SectionInReportEvents
    {
        
        /// <summary>
        /// Cancel must be assigned by the handler. FormatCount is passed by reference, so its
        /// current value can be read and changed. Print uses the same pair with PrintCount.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Format(out short Cancel, ref short FormatCount);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Print(out short Cancel, ref short PrintCount);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Retreat();
    }
    
    #pragma warning disable 1591
    
    /// <summary>
    /// There is one delegate per method of _ReportEvents, _SectionEvents and
    /// _SectionInReportEvents, each with the same parameters and ref/out modes, so a handler
    /// written for a delegate fits its event method.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ReportEvents_OpenEventHandler(out short Cancel);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ReportEvents_CloseEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ReportEvents_ActivateEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ReportEvents_DeactivateEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ReportEvents_ErrorEventHandler(ref short DataErr, out short Response);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ReportEvents_NoDataEventHandler(out short Cancel);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ReportEvents_PageEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionEvents_ClickEventHandler();
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionEvents_DblClickEventHandler(out short Cancel);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionEvents_MouseDownEventHandler(ref short Button, ref short Shift, ref float X, ref float Y);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionEvents_MouseMoveEventHandler(ref short Button, ref short Shift, ref float X, ref float Y);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionEvents_MouseUpEventHandler(ref short Button, ref short Shift, ref float X, ref float Y);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionInReportEvents_FormatEventHandler(out short Cancel, ref short FormatCount);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionInReportEvents_PrintEventHandler(out short Cancel, ref short PrintCount);
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SectionInReportEvents_RetreatEventHandler();
    #pragma warning restore 1591
}
