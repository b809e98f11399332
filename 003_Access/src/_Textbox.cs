/*
 * Binds to a text box's COM interface and exposes undo, size-to-fit, requery, goto, focus and
 * expression evaluation as calls that the runtime forwards.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Access
{
   [ComImport]
   [TypeLibType((short)0x10d0)]
   [Guid("3B06E946-E47C-11CD-8701-00AA003F0F07")]
   [DefaultMember("Value")]
   public interface _Textbox
   {
      /// <summary>
      /// Each DispId must match the type library's dispatch id, or late-bound calls reach a
      /// different member or fail.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(2144)]
      void Undo();

      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(2151)]
      void SizeToFit();

      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(2018)]
      void Requery();

      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(2023)]
      [TypeLibFunc(64)]
      void Goto();

      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(2022)]
      void SetFocus();

      [DispId(-5)]
      [TypeLibFunc(64)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.Struct)]
      object _Evaluate([In] [MarshalAs(UnmanagedType.BStr)] string bstrExpr, [In] params object[] ppsa);
   }
}
