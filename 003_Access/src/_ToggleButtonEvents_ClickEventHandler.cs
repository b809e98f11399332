/*
 * Handler signature for a toggle button's Click event; it takes no arguments.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_ClickEventHandler();
}
