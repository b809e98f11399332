/*
 * Handler signature for a toggle button's AfterUpdate event; it takes no arguments.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_AfterUpdateEventHandler();
}
