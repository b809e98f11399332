/*
 * Binds to a toggle button's COM interface, which has the same members and dispatch ids as the
 * text box interface: undo, size, requery, goto, focus and evaluate.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Access
{
   /// <summary>
   /// DefaultMember names Value as the default member for callers that use reflection.
   /// </summary>
   [ComImport]
   [DefaultMember("Value")]
   [TypeLibType((short)0x10d0)]
   [Guid("3B06E962-E47C-11CD-8701-00AA003F0F07")]
   public interface _ToggleButton
   {
      [DispId(2144)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      void Undo();

      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(2151)]
      void SizeToFit();

      [DispId(2018)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      void Requery();

      [TypeLibFunc(64)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(2023)]
      void Goto();

      [DispId(2022)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      void SetFocus();

      /// <summary>
      /// _Evaluate sends its expression as a BSTR and extra arguments through params, and returns a
      /// VARIANT.
      /// </summary>
      [TypeLibFunc(64)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(-5)]
      [return: MarshalAs(UnmanagedType.Struct)]
      object _Evaluate([In] [MarshalAs(UnmanagedType.BStr)] string bstrExpr, [In] params object[] ppsa);
   }
}
