/*
 * Toggle button KeyUp handler signature; KeyCode and Shift pass in and back out.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_KeyUpEventHandler([In][Out] ref short KeyCode, [In][Out] ref short Shift);
}
