/*
 * KeyPress handler signature for a toggle button in an option group; a change to KeyAscii flows
 * back.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonInOptionEvents_KeyPressEventHandler([In][Out] ref short KeyAscii);
}
