/*
 * Handler signature for a toggle button's GotFocus event; it takes no arguments.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_GotFocusEventHandler();
}
