/*
 * Declares the COM interface for a subform control, the separate subform and subreport event
 * interfaces, and one delegate per event method. Calls on _SubForm are forwarded by the runtime to
 * the COM object. The two event interfaces are called by the COM object and, having no DispIds,
 * are matched by member order. They declare the same two members but carry distinct GUIDs, so one
 * cannot stand in for the other.
 */
namespace Access {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// SizeToFit, SetFocus and Requery take no arguments and return nothing. Because none is
    /// PreserveSig, a failure reported by the COM object surfaces as an exception.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Reflection.DefaultMemberAttribute("Controls")]
    [System.Runtime.InteropServices.GuidAttribute("3B06E964-E47C-11CD-8701-00AA003F0F07")]
    public interface _SubForm {
        
        [System.Runtime.InteropServices.DispIdAttribute(2151)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SizeToFit();
        
        /// <summary>
        /// This is the same evaluation entry point as on _Report, with DispId -5. The array is
        /// passed by reference, and the result returns as a VARIANT converted to an object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object _Evaluate([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string bstrExpr, [System.Runtime.InteropServices.In()] ref object[] ppsa);
        
        /// <summary>
        /// TypeLibFunc only affects how Goto is described in the type library; the call is
        /// forwarded like the others.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2023)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        void Goto();
        
        [System.Runtime.InteropServices.DispIdAttribute(2022)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetFocus();
        
        [System.Runtime.InteropServices.DispIdAttribute(2018)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Requery();
    }
    
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(1)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [System.Runtime.InteropServices.GuidAttribute("BC9E4350-F037-11CD-8701-00AA003F0F07")]
    public interface _SubFormEvents {
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Enter();
        
        /// <summary>
        /// Cancel is out, so an implementation must assign it on every path; _SubReportEvents.Exit
        /// has the identical signature.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Exit(out short Cancel);
    }
    
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(1)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [System.Runtime.InteropServices.GuidAttribute("BC9E4351-F037-11CD-8701-00AA003F0F07")]
    public interface _SubReportEvents {
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Enter();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Exit(out short Cancel);
    }
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SubFormEvents_EnterEventHandler();

    /// <summary>
    /// Both Exit delegates keep the out Cancel of their event methods, so handlers must assign it
    /// too.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SubFormEvents_ExitEventHandler(out short Cancel);

    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SubReportEvents_EnterEventHandler();

    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _SubReportEvents_ExitEventHandler(out short Cancel);
}
