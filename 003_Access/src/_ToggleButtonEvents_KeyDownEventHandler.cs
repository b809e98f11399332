/*
 * Toggle button KeyDown handler signature; KeyCode and Shift pass in and back out.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_KeyDownEventHandler([In] [Out] ref short KeyCode, [In][Out] ref short Shift);
}
