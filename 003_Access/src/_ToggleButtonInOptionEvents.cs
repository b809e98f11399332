/*
 * Declares the event callbacks for a toggle button inside an option group. It covers only focus,
 * mouse and key events and has no click, update, enter or exit callbacks. The mouse and key
 * arguments pass by reference in both directions.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Access
{
   [ComImport]
   [InterfaceType((short)1)]
   [Guid("BC9E435F-F037-11CD-8701-00AA003F0F07")]
   [TypeLibType((short)0x10)]
   public interface _ToggleButtonInOptionEvents
   {
      [MethodImpl(MethodImplOptions.InternalCall)]
      void GotFocus();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void LostFocus();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void MouseDown([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void MouseMove([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void MouseUp([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void KeyDown([In] [Out] ref short KeyCode, [In] [Out] ref short Shift);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void KeyPress([In] [Out] ref short KeyAscii);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void KeyUp([In] [Out] ref short KeyCode, [In] [Out] ref short Shift);
   }
}
