/*
 * Wraps a toggle button placed in an option group as a COM-imported class. The runtime forwards
 * its extern methods to the underlying object, and the class implements the toggle button
 * interface under the same dispatch ids. Its event source is the events interface for toggle
 * buttons in an option group.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Access
{
   [ComImport]
   [Guid("BC9E435E-F037-11CD-8701-00AA003F0F07")]
   [ComSourceInterfaces("Access._ToggleButtonInOptionEvents\0\0")]
   [TypeLibType((short)34)]
   [DefaultMember("Value")]
   [ClassInterface(ClassInterfaceType.None)]
   public class _ToggleButtonInOptionClass : _ToggleButton, _ToggleButtonInOption, _ToggleButtonInOptionEvents_Event
   {
      [DispId(2144)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      public virtual extern void Undo();

      [DispId(2151)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      public virtual extern void SizeToFit();

      [DispId(2018)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      public virtual extern void Requery();

      [TypeLibFunc(64)]
      [DispId(2023)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      public virtual extern void Goto();

      [DispId(2022)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      public virtual extern void SetFocus();

      [return: MarshalAs(UnmanagedType.Struct)]
      [TypeLibFunc(64)]
      [DispId(-5)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      public virtual extern object _Evaluate([In] [MarshalAs(UnmanagedType.BStr)] string bstrExpr, [In] params object[] ppsa);
   }
}
