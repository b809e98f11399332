/*
 * Toggle button KeyPress handler signature; a change to KeyAscii returns to the caller.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_KeyPressEventHandler([In][Out] ref short KeyAscii);
}
