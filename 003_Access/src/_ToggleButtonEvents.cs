/*
 * Declares the callback interface that a toggle button's COM event source invokes for click,
 * update, enter, exit, focus, mouse and key events. BeforeUpdate, Exit and DblClick pass Cancel as
 * out, so an implementation has to assign it before returning. The mouse and key arguments pass by
 * reference in both directions.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Access
{
   [ComImport]
   [TypeLibType((short)16)]
   [Guid("BC9E434F-F037-11CD-8701-00AA003F0F07")]
   [InterfaceType((short)1)]
   public interface _ToggleButtonEvents
   {
      [MethodImpl(MethodImplOptions.InternalCall)]
      void Click();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void BeforeUpdate(out short Cancel);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void AfterUpdate();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Enter();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Exit(out short Cancel);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void GotFocus();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void LostFocus();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void DblClick(out short Cancel);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void MouseDown([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void MouseMove([In] [Out] ref short Button, [In] [Out] ref short Shift, [In] [Out] ref float X, [In] [Out] ref float Y);

      /// <summary>
      /// X and Y are in/out just like Button and Shift, so a handler's changes flow back to the
      /// caller.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall)]
      void MouseUp([In] [Out] ref short Button, [In] [Out] ref short Shift, [In][Out] ref float X, [In][Out] ref float Y);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void KeyDown([In] [Out] ref short KeyCode, [In] [Out] ref short Shift);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void KeyPress([In] [Out] ref short KeyAscii);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void KeyUp([In] [Out] ref short KeyCode, [In] [Out] ref short Shift);
   }
}
