using System.Runtime.InteropServices;

namespace Access
{
   /// <summary>
   /// Handler for a toggle button key press; KeyAscii may be rewritten by the handler.
   /// </summary>
   [TypeLibType((short)16)]
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_KeyPressEventHandler([In][Out] ref short KeyAscii);
}
