/*
 * Handler signature for GotFocus on a toggle button in an option group; it takes no arguments.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonInOptionEvents_GotFocusEventHandler();
}
