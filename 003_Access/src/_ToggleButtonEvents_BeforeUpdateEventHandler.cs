/*
 * Toggle button BeforeUpdate handler signature; the handler must assign Cancel.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_BeforeUpdateEventHandler(out short Cancel);
}
