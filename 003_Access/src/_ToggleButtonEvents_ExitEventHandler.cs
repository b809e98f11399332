/*
 * Toggle button Exit handler signature; the handler must assign Cancel before returning.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_ExitEventHandler(out short Cancel);
}
