/*
 * KeyDown handler signature for a toggle button in an option group; both arguments pass in and
 * out.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonInOptionEvents_KeyDownEventHandler([In] [Out] ref short KeyCode, [In] [Out] ref short Shift);
}
