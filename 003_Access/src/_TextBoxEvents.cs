/*
 * Declares the callback interface that a text box's COM event source invokes for update, change,
 * focus, click, mouse and key events. BeforeUpdate, Exit and DblClick hand back a short Cancel
 * through out, so any implementation has to assign it before returning. Mouse and key callbacks
 * take by-reference arguments, and changes made to them return to the caller.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Access
{
   [ComImport]
   [TypeLibType((short)16)]
   [Guid("BC9E4340-F037-11CD-8701-00AA003F0F07")]
   [InterfaceType((short)1)]
   public interface _TextBoxEvents
   {
      [MethodImpl(MethodImplOptions.InternalCall)]
      void BeforeUpdate(out short Cancel);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void AfterUpdate();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Change();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Enter();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Exit(out short Cancel);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void GotFocus();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void LostFocus();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Click();

      [MethodImpl(MethodImplOptions.InternalCall)]
      void DblClick(out short Cancel);

      /// <summary>
      /// Button, Shift, X and Y are marshaled both in and out, so values changed here reach the
      /// caller.
      /// </summary>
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
