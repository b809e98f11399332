using System.Runtime.InteropServices;

namespace Access
{
   /// <summary>
   /// Handler raised when a toggle button loses focus.
   /// </summary>
   [TypeLibType(16)]
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_LostFocusEventHandler();
}
