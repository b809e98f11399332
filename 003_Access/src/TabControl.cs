/*
 * Declares the COM interface of a tab control and its event interface, together with delegates for
 * six of the nine event methods. _TabControl forwards size fitting, evaluation and enumeration to
 * the COM object. Because it extends IEnumerable and has a GetEnumerator with DispId -4, foreach
 * can run over it. _TabControlEvents has no DispIds, so the COM object reaches its members by
 * declaration order, and that order must be kept. Each delegate copies the parameter list of the
 * event method it matches.
 */
namespace Access {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID must match the COM interface ID, or casts of COM objects to this interface fail.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Reflection.DefaultMemberAttribute("Value")]
    [System.Runtime.InteropServices.GuidAttribute("3B06E971-E47C-11CD-8701-00AA003F0F07")]
    public interface _TabControl : System.Collections.IEnumerable {
        
        [System.Runtime.InteropServices.DispIdAttribute(2151)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SizeToFit();
        
        [System.Runtime.InteropServices.DispIdAttribute(-5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object _Evaluate([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string bstrExpr, [System.Runtime.InteropServices.In()] ref object[] ppsa);
        
        /// <summary>
        /// The custom marshaler wraps the COM enumerator as in the other interfaces, so foreach
        /// over a tab control yields whatever the COM object enumerates.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(65)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f" +
            "11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Attribute order differs from the other event interfaces but has no effect; what matters is
    /// the GUID and the member order below.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("3B06E972-E47C-11CD-8701-00AA003F0F07")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(1)))]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    public interface _TabControlEvents {
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Click();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DblClick(out short Cancel);
        
        /// <summary>
        /// Mouse arguments arrive by reference, so a handler may read and alter them, and the
        /// changed values go back to the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseDown(ref short Button, ref short Shift, ref float X, ref float Y);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseMove(ref short Button, ref short Shift, ref float X, ref float Y);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MouseUp(ref short Button, ref short Shift, ref float X, ref float Y);
        
        /// <summary>
        /// KeyCode and Shift are by reference. KeyPress passes its single short the same way, so a
        /// value set in a handler is what the COM object receives.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void KeyDown(ref short KeyCode, ref short Shift);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void KeyPress(ref short KeyAscii);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void KeyUp(ref short KeyCode, ref short Shift);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Change();
    }
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _TabControlEvents_ChangeEventHandler();

    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _TabControlEvents_ClickEventHandler();

    /// <summary>
    /// This delegate keeps the out Cancel of DblClick, so every handler must assign it.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _TabControlEvents_DblClickEventHandler(out short Cancel);

    /// <summary>
    /// The key delegates keep the ref parameters of the event methods, so changes a handler makes
    /// reach the COM side.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _TabControlEvents_KeyDownEventHandler(ref short KeyCode, ref short Shift);

    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _TabControlEvents_KeyPressEventHandler(ref short KeyAscii);

    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _TabControlEvents_KeyUpEventHandler(ref short KeyCode, ref short Shift);
}
