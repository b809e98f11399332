/*
 * Toggle button DblClick handler signature; the handler must assign the out Cancel.
 */
using System.Runtime.InteropServices;

namespace Access
{
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_DblClickEventHandler(out short Cancel);
}
